// Stand-in for the toolkit control: what the objects that talk to a device (a modem) share.
using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace AXmsCtrl
{
    public abstract class DeviceProtocol : Toolkit
    {
        private static readonly string[] arrControlNames = { "NUL", "SOH", "STX", "ETX", "EOT", "ENQ", "ACK", "BEL",
            "BS", "TAB", "LF", "VT", "FF", "CR", "SO", "SI", "DLE", "DC1", "DC2", "DC3", "DC4", "NAK", "SYN", "ETB",
            "CAN", "EM", "SUB", "ESC", "FS", "GS", "RS", "US" };

        public string Device { get; set; }

        public override void Clear()
        {
            base.Clear();
            Device = "";
        }

        /// <summary>The folders of &lt;InstallRoot&gt;/Devices: the stand-in modems.</summary>
        protected static string[] ListDevices()
        {
            string strDevices = Path.Combine(InstallRoot(), "Devices");
            if (!Directory.Exists(strDevices))
                return new string[0];
            string[] arrDevices = Directory.GetDirectories(strDevices);
            // The devices are the names of folders, sorted in ordinal order, not the modems and
            // ports of the machine that the real control lists.
            for (int i = 0; i < arrDevices.Length; i++)
                arrDevices[i] = Path.GetFileName(arrDevices[i]);
            Array.Sort(arrDevices, StringComparer.Ordinal);
            return arrDevices;
        }

        /// <summary>The store of a device: &lt;InstallRoot&gt;/Devices/&lt;Device&gt;/.</summary>
        protected static string DeviceFolder(string strDevice)
        {
            return Path.Combine(Path.Combine(InstallRoot(), "Devices"), strDevice);
        }

        public int GetDeviceCount()
        {
            numLastError = E_OK;
            return ListDevices().Length;
        }

        public string GetDevice(int numIndex)
        {
            string[] arrDevices = ListDevices();
            if (numIndex < 0 || numIndex >= arrDevices.Length)
            {
                numLastError = E_DEVICE;
                return "";
            }
            numLastError = E_OK;
            return arrDevices[numIndex];
        }

        /// <summary>Opens the device: its store folder, created when needed; null (E_DEVICE) without a device.</summary>
        protected string OpenDevice()
        {
            try
            {
                if (Device == "")
                    throw new IOException("No device");
                string strFolder = DeviceFolder(Device);
                Directory.CreateDirectory(strFolder);
                Log("Device " + Device + " opened");
                return strFolder;
            }
            catch (Exception)
            {
                numLastError = E_DEVICE;
                return null;
            }
        }

        /// <summary>Accepts a PIN of 4 to 8 digits.</summary>
        public void EnterPin(string strPin)
        {
            if (OpenDevice() == null)
                return;
            Log("> AT+CPIN=\"" + new string('*', (strPin ?? "").Length) + "\"");
            // In this stub only the PIN's form is checked, so any PIN of 4 to 8 digits gives E_OK,
            // where a SIM would refuse a wrong one.
            numLastError = Regex.IsMatch(strPin ?? "", "^[0-9]{4,8}$") ? E_OK : E_INVALIDPIN;
            Log(numLastError == E_OK ? "< OK" : "< +CME ERROR: 16");
        }

        /// <summary>A line or frame with its control characters written as &lt;STX&gt;, &lt;CR&gt; and so on.</summary>
        protected static string Readable(string strText)
        {
            StringBuilder objText = new StringBuilder();
            foreach (char c in strText)
                objText.Append(c < 32 ? "<" + arrControlNames[c] + ">" : c.ToString());
            return objText.ToString();
        }
    }
}
