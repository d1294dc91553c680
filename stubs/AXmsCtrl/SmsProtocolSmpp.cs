// Stand-in for the toolkit control: SmsProtocolSmpp.
using System;

namespace AXmsCtrl
{
    public class SmsProtocolSmppClass : Toolkit, SmsProtocolSmpp
    {
        public string Server { get; set; }
        public int ServerPort { get; set; }
        public string SystemID { get; set; }
        public string SystemPassword { get; set; }
        public int SystemMode { get; set; }
        public int SystemVersion { get; set; }
        public string SystemType { get; set; }
        public string AddressRange { get; set; }
        public string SystemSourceAddress { get; set; }
        public int ServerTimeout { get; set; }
        public int ServerKeepAlive { get; set; }
        public int SystemThroughput { get; set; }
        public int SystemCharSet { get; set; }
        public int SystemSourceTON { get; set; }
        public int SystemSourceNPI { get; set; }
        public int SystemDestinationTON { get; set; }
        public int SystemDestinationNPI { get; set; }
        public int IsConnected { get; internal set; }

        public SmsProtocolSmppClass()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            Server = "";
            ServerPort = 0;
            SystemID = "";
            SystemPassword = "";
            SystemMode = 0;
            SystemVersion = 0;
            SystemType = "";
            AddressRange = "";
            SystemSourceAddress = "";
            ServerTimeout = 0;
            ServerKeepAlive = 0;
            SystemThroughput = 0;
            SystemCharSet = 0;
            SystemSourceTON = 0;
            SystemSourceNPI = 0;
            SystemDestinationTON = 0;
            SystemDestinationNPI = 0;
            IsConnected = 0;
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "Server", "ServerPort", "SystemID", "SystemPassword", "SystemMode", "SystemVersion", "SystemType", "AddressRange", "SystemSourceAddress", "ServerTimeout", "ServerKeepAlive", "SystemThroughput", "SystemCharSet", "SystemSourceTON", "SystemSourceNPI", "SystemDestinationTON", "SystemDestinationNPI" }; }
        }

        public void Connect()
        {
            numLastError = E_PROTOCOL;
        }

        public void Disconnect()
        {
            numLastError = E_PROTOCOL;
        }

        public string Send(ref object objMessage)
        {
            numLastError = E_PROTOCOL;
            return "";
        }

        public object QueryStatus(string strReference)
        {
            numLastError = E_PROTOCOL;
            return null;
        }

        public object GetFirstMessage()
        {
            numLastError = E_PROTOCOL;
            return null;
        }

        public object GetNextMessage()
        {
            numLastError = E_PROTOCOL;
            return null;
        }
    }
}
