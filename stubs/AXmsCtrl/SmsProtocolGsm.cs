// Stand-in for the toolkit control: SmsProtocolGsm.
using System;

namespace AXmsCtrl
{
    public class SmsProtocolGsmClass : Toolkit, SmsProtocolGsm
    {
        public string Device { get; set; }
        public int DeviceSpeed { get; set; }
        public int MessageStorage { get; set; }
        public int DeleteAfterReceive { get; set; }

        public SmsProtocolGsmClass()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            Device = "";
            DeviceSpeed = 0;
            MessageStorage = 0;
            DeleteAfterReceive = 0;
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "Device", "DeviceSpeed", "MessageStorage", "DeleteAfterReceive" }; }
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

        public void Receive()
        {
            numLastError = E_PROTOCOL;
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

        public object QueryStatus(string strReference)
        {
            numLastError = E_PROTOCOL;
            return null;
        }

        public string Send(ref object objMessage)
        {
            numLastError = E_PROTOCOL;
            return "";
        }

        public void Activate(string strKey)
        {
            numLastError = E_PROTOCOL;
        }
    }
}
