// Stand-in for the toolkit control: the behaviour every protocol object shares. Results are
// COM-style: each call sets LastError (0 is success) and nothing is thrown to the caller.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using Microsoft.Win32;

namespace AXmsCtrl
{
    /// <summary>
    /// Shared base for the protocol objects: each call records a result code in LastError instead
    /// of throwing, and GetErrorDescription turns a code into text. Provider settings are saved as
    /// name=value lines and loaded back through reflection, but only for the property names a
    /// subclass lists in ConfigProperties. On load, int properties are parsed, a bad number gives
    /// E_FILEFORMAT, and string values keep their spacing. Any exception while loading or saving
    /// gives E_FILEOPEN. Log appends timestamped lines when LogFile is set, and ResolveHost maps
    /// server names through a hosts file under the registry's install root.
    /// </summary>
    public abstract class Toolkit
    {
        public const int E_OK = 0;
        public const int E_FILEOPEN = 20001;
        public const int E_FILEFORMAT = 20002;
        public const int E_INVALIDRECIPIENT = 20010;
        public const int E_INVALIDDATA = 20011;
        public const int E_MESSAGETOOLONG = 20012;
        public const int E_INVALIDFORMAT = 20013;
        public const int E_CONNECT = 20020;
        public const int E_NOTCONNECTED = 20021;
        public const int E_TIMEOUT = 20022;
        public const int E_PROTOCOL = 20023;
        public const int E_REFUSED = 20024;
        public const int E_PROVIDERERROR = 20025;
        public const int E_NOMESSAGES = 20030;
        public const int E_UNKNOWNREFERENCE = 20031;
        public const int E_DEVICE = 20040;
        public const int E_INVALIDPIN = 20041;
        public const int E_NOAPN = 20042;
        public const int E_ATTACHMENT = 20050;
        public const int E_LICENSE = 20060;

        private static readonly Dictionary<int, string> mapErrors = new Dictionary<int, string>
        {
            { E_OK, "Success" },
            { E_FILEOPEN, "Unable to open the file" },
            { E_FILEFORMAT, "The file holds an invalid setting" },
            { E_INVALIDRECIPIENT, "Invalid recipient" },
            { E_INVALIDDATA, "Invalid message data" },
            { E_MESSAGETOOLONG, "Message too long for the chosen format" },
            { E_INVALIDFORMAT, "Invalid message format" },
            { E_CONNECT, "Unable to connect to the server" },
            { E_NOTCONNECTED, "Not connected" },
            { E_TIMEOUT, "The server did not answer in time" },
            { E_PROTOCOL, "Unexpected answer from the server" },
            { E_REFUSED, "The server refused the request" },
            { E_PROVIDERERROR, "The provider answered with an error" },
            { E_NOMESSAGES, "No (more) messages" },
            { E_UNKNOWNREFERENCE, "Unknown message reference" },
            { E_DEVICE, "Unable to open the device" },
            { E_INVALIDPIN, "The PIN code was refused" },
            { E_NOAPN, "No access point (APN) given" },
            { E_ATTACHMENT, "Unable to read the attachment" },
            { E_LICENSE, "Invalid registration key" },
        };

        protected int numLastError;
        protected string strLogFile = "";

        public int LastError { get { return numLastError; } }

        public string LogFile
        {
            get { return strLogFile; }
            set { strLogFile = value ?? ""; }
        }

        public string GetErrorDescription(int numError)
        {
            string strDescription;
            return mapErrors.TryGetValue(numError, out strDescription) ? strDescription : "Unknown error";
        }

        /// <summary>Resets the object's settings to their defaults; LogFile stays.</summary>
        public virtual void Clear()
        {
            numLastError = E_OK;
        }

        /// <summary>The provider properties that a configuration file holds.</summary>
        protected virtual string[] ConfigProperties { get { return new string[0]; } }

        public void ProviderLoadConfig(string strFile)
        {
            try
            {
                foreach (string strLine in File.ReadAllLines(strFile))
                {
                    int numPos = strLine.IndexOf('=');
                    if (numPos <= 0)
                        continue;
                    string strName = strLine.Substring(0, numPos).Trim();
                    if (Array.IndexOf(ConfigProperties, strName) < 0)
                        continue;
                    var objProperty = GetType().GetProperty(strName);
                    string strValue = strLine.Substring(numPos + 1);
                    if (objProperty.PropertyType == typeof(int))
                    {
                        int numValue;
                        if (!int.TryParse(strValue.Trim(), out numValue))
                        {
                            numLastError = E_FILEFORMAT;
                            return;
                        }
                        objProperty.SetValue(this, numValue, null);
                    }
                    else
                    {
                        objProperty.SetValue(this, strValue, null);
                    }
                }
                Log("Provider settings loaded from " + strFile);
                numLastError = E_OK;
            }
            catch (Exception)
            {
                numLastError = E_FILEOPEN;
            }
        }

        public void ProviderSaveConfig(string strFile)
        {
            try
            {
                var lstLines = new List<string>();
                foreach (string strName in ConfigProperties)
                    lstLines.Add(strName + "=" + GetType().GetProperty(strName).GetValue(this, null));
                File.WriteAllLines(strFile, lstLines.ToArray());
                Log("Provider settings saved to " + strFile);
                numLastError = E_OK;
            }
            catch (Exception)
            {
                numLastError = E_FILEOPEN;
            }
        }

        /// <summary>Appends one line, with the time, to the log file when one is set.</summary>
        protected void Log(string strLine)
        {
            if (strLogFile == "")
                return;
            try
            {
                File.AppendAllText(strLogFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + strLine + Environment.NewLine);
            }
            catch (Exception)
            {
                // A log that can't be written does not stop the call.
            }
        }

        /// <summary>The install root from the registry, as the toolkit's installer wrote it.</summary>
        public static string InstallRoot()
        {
            using (RegistryKey objKey = Registry.LocalMachine.OpenSubKey(@"Software\BradeNor\SMS and MMS Toolkit", false))
            {
                object objValue = objKey == null ? null : objKey.GetValue("InstallRoot");
                return objValue == null ? "" : objValue.ToString();
            }
        }

        /// <summary>A server name listed in &lt;InstallRoot&gt;/hosts gives that address; any other name is kept.</summary>
        public static string ResolveHost(string strName)
        {
            string strHosts = Path.Combine(InstallRoot(), "hosts");
            if (File.Exists(strHosts))
            {
                foreach (string strLine in File.ReadAllLines(strHosts))
                {
                    string[] arrFields = strLine.Split(new char[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                    if (arrFields.Length < 2 || arrFields[0].StartsWith("#"))
                        continue;
                    for (int i = 1; i < arrFields.Length; i++)
                        if (string.Equals(arrFields[i], strName, StringComparison.OrdinalIgnoreCase))
                            return arrFields[0];
                }
            }
            return strName;
        }
    }
}
