// Stand-in for the toolkit control: SmsProtocolDialup.
using System;

namespace AXmsCtrl
{
    public class SmsProtocolDialupClass : Toolkit, SmsProtocolDialup
    {
        public string Device { get; set; }
        public int DeviceSpeed { get; set; }
        public int DeviceSettings { get; set; }
        public int ProviderType { get; set; }
        public string ProviderDialString { get; set; }
        public string ProviderPassword { get; set; }
        public string ProviderResponse { get; internal set; }

        public SmsProtocolDialupClass()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            Device = "";
            DeviceSpeed = 0;
            DeviceSettings = 0;
            ProviderType = 0;
            ProviderDialString = "";
            ProviderPassword = "";
            ProviderResponse = "";
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "Device", "DeviceSpeed", "DeviceSettings", "ProviderType", "ProviderDialString", "ProviderPassword" }; }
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

        public string Send(ref object objMessage)
        {
            numLastError = E_PROTOCOL;
            return "";
        }
    }
}
