// Stand-in for the toolkit control: SmsProtocolGsm, with the GSM modem as a device store folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;

namespace AXmsCtrl
{
    public class SmsProtocolGsmClass : DeviceProtocol, SmsProtocolGsm
    {
        public int DeviceSpeed { get; set; }
        public int MessageStorage { get; set; }
        public int DeleteAfterReceive { get; set; }

        /// <summary>The status of each message sent, by device and reference.</summary>
        private readonly Dictionary<string, SmsDeliveryStatusClass> mapSent = new Dictionary<string, SmsDeliveryStatusClass>();
        /// <summary>The messages the last Receive read, and the next one to give.</summary>
        private readonly List<SmsMessageClass> lstReceived = new List<SmsMessageClass>();
        private int numNextReceived;

        public SmsProtocolGsmClass()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            DeviceSpeed = 0;
            MessageStorage = 0;
            DeleteAfterReceive = 0;
        }

        /// <summary>Reads SM.txt, ME.txt or both (MessageStorage 0, 1, 2): lines of sender, text and an optional "data" mark.</summary>
        public void Receive()
        {
            lstReceived.Clear();
            numNextReceived = 0;
            string strFolder = OpenDevice();
            if (strFolder == null)
                return;
            try
            {
                string[] arrStores = MessageStorage == 2 ? new string[] { "SM", "ME" } : new string[] { MessageStorage == 1 ? "ME" : "SM" };
                foreach (string strStore in arrStores)
                {
                    string strFile = Path.Combine(strFolder, strStore + ".txt");
                    string[] arrLines = File.Exists(strFile) ? File.ReadAllLines(strFile) : new string[0];
                    Log("> AT+CPMS=\"" + strStore + "\";+CMGL");
                    foreach (string strLine in arrLines)
                    {
                        if (strLine == "")
                            continue;
                        string[] arrFields = strLine.Split('\t');
                        SmsMessageClass objMessage = new SmsMessageClass();
                        objMessage.Sender = arrFields[0];
                        objMessage.Data = arrFields.Length > 1 ? arrFields[1] : "";
                        if (arrFields.Length > 2 && arrFields[2] == "data")
                            objMessage.Format = SmsConstantsClass.DATA;
                        lstReceived.Add(objMessage);
                        Log("< +CMGL: " + objMessage.Sender + " " + Readable(objMessage.Data));
                    }
                    if (DeleteAfterReceive != 0 && arrLines.Length > 0)
                    {
                        File.WriteAllText(strFile, "");
                        Log("> AT+CMGD (all read in " + strStore + ")");
                    }
                }
                Log("< OK");
                numLastError = E_OK;
            }
            catch (Exception)
            {
                numLastError = E_DEVICE;
            }
        }

        public object GetFirstMessage()
        {
            numNextReceived = 0;
            return GetNextMessage();
        }

        public object GetNextMessage()
        {
            if (numNextReceived >= lstReceived.Count)
            {
                numLastError = E_NOMESSAGES;
                return null;
            }
            numLastError = E_OK;
            return lstReceived[numNextReceived++];
        }

        public object QueryStatus(string strReference)
        {
            SmsDeliveryStatusClass objStatus;
            if (!mapSent.TryGetValue(Device + "\t" + strReference, out objStatus))
            {
                numLastError = E_UNKNOWNREFERENCE;
                return null;
            }
            Log("Status of " + strReference + ": " + objStatus.StatusDescription);
            numLastError = E_OK;
            return objStatus;
        }

        /// <summary>Checks the message, writes it to the device's sent.txt and gives its reference.</summary>
        public string Send(ref object objMessage)
        {
            SmsMessageClass objSms = (SmsMessageClass)objMessage;
            int numFormat = objSms.Format;
            string strData = objSms.Data ?? "";
            bool bUnicode = SmsConstantsClass.IsUnicode(numFormat);
            // One part holds 160 GSM characters, 70 UCS-2 or 140 bytes (as hex); a multipart message 153 or 67
            // a part, and data with a header, which takes a concatenation element too, 134 bytes.
            int numMax = SmsConstantsClass.IsData(numFormat) ? 280 : bUnicode ? 70 : 160;
            bool bSplit = SmsConstantsClass.IsMultipart(numFormat) || numFormat == SmsConstantsClass.DATA_UDH;
            int numPart = bSplit && strData.Length > numMax ? (SmsConstantsClass.IsData(numFormat) ? 268 : bUnicode ? 67 : 153) : numMax;
            if (!Regex.IsMatch(objSms.Recipient ?? "", @"^\+?[0-9]+$"))
                numLastError = E_INVALIDRECIPIENT;
            else if (SmsConstantsClass.IsData(numFormat) && !Regex.IsMatch(strData, "^([0-9A-Fa-f]{2})*$"))
                numLastError = E_INVALIDDATA;
            else if (strData.Length > numMax && !bSplit)
                numLastError = E_MESSAGETOOLONG;
            else
                numLastError = E_OK;
            string strFolder = numLastError == E_OK ? OpenDevice() : null;
            if (strFolder == null)
                return "";
            try
            {
                // The next reference of this device: one more than the messages in sent.txt.
                string strSent = Path.Combine(strFolder, "sent.txt");
                // The reference is the line count of sent.txt plus one: with three messages
                // already written, the next is "4". The toolkit instead gives the reference that
                // the modem answers to AT+CMGS. Tabs and line breaks in the text are escaped below
                // so that each message keeps to one line of that file.
                string strReference = ((File.Exists(strSent) ? File.ReadAllLines(strSent).Length : 0) + 1).ToString();
                int numParts = Math.Max(1, (strData.Length + numPart - 1) / numPart);
                for (int i = 0; i < numParts; i++)
                {
                    // The parts are only logged here and nothing leaves the process, unlike the
                    // toolkit, which sends each part through the GSM modem.
                    Log("> AT+CMGS=\"" + objSms.Recipient + "\" part " + (i + 1) + "/" + numParts + ": "
                        + Readable(strData.Substring(i * numPart, Math.Min(numPart, strData.Length - i * numPart))));
                }
                Log("< +CMGS: " + strReference);
                File.AppendAllText(strSent, strReference + "\t" + objSms.Recipient + "\t" + numFormat + "\t"
                    + strData.Replace("\\", "\\\\").Replace("\t", "\\t").Replace("\r", "\\r").Replace("\n", "\\n") + "\n");

                // Delivered at once: with a report when one was asked, else completed without one.
                SmsDeliveryStatusClass objStatus = new SmsDeliveryStatusClass();
                objStatus.IsCompleted = -1;
                objStatus.Status = objSms.RequestDeliveryStatus != 0 ? 0 : 1;
                objStatus.StatusDescription = objSms.RequestDeliveryStatus != 0 ? "Delivered" : "Completed (no delivery report requested)";
                objStatus.StatusCompletedTime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
                mapSent[Device + "\t" + strReference] = objStatus;
                return strReference;
            }
            catch (Exception)
            {
                numLastError = E_DEVICE;
                return "";
            }
        }

        /// <summary>The licence stand-in: every key is refused.</summary>
        public void Activate(string strKey)
        {
            numLastError = E_LICENSE;
        }
    }
}
