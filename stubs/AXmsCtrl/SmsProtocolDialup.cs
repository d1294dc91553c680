// Stand-in for the toolkit control: SmsProtocolDialup, with the modem and the dialled SMSC
// (UCP or TAP) played in-process.
using System;
using System.Text;
using System.Text.RegularExpressions;

namespace AXmsCtrl
{
    public class SmsProtocolDialupClass : DeviceProtocol, SmsProtocolDialup
    {
        private const char STX = '\x02', ETX = '\x03', ACK = '\x06', NAK = '\x15', CR = '\r';
        /// <summary>The most characters the stand-in SMSC takes in one message.</summary>
        private const int MAXMESSAGE = 160;

        public int DeviceSpeed { get; set; }
        public int DeviceSettings { get; set; }
        public int ProviderType { get; set; }
        public string ProviderDialString { get; set; }
        public string ProviderPassword { get; set; }
        public string ProviderResponse { get; internal set; }

        /// <summary>The UCP transaction reference of the last frame sent.</summary>
        private int numTrn;

        public SmsProtocolDialupClass()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            DeviceSpeed = 0;
            DeviceSettings = 0;
            ProviderType = 0;
            ProviderDialString = "";
            ProviderPassword = "";
            ProviderResponse = "";
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "ProviderDialString", "ProviderPassword", "DeviceSettings", "DeviceSpeed", "ProviderType" }; }
        }

        /// <summary>Dials the SMSC, sends the message as a UCP 51 frame (ProviderType 0) or a TAP block (1) and reads the answer.</summary>
        public string Send(ref object objMessage)
        {
            SmsMessageClass objSms = (SmsMessageClass)objMessage;
            ProviderResponse = "";
            if (OpenDevice() == null)
                return "";
            Log("> ATDT" + ProviderDialString);
            Log("< CONNECT");
            string strFrame;
            if (ProviderType == 0)
            {
                // Submit short message: AdC, OAdC, MT 3 (alphanumeric) and the message as IRA hex; the other fields empty.
                string[] arrFields = new string[33];
                for (int i = 0; i < arrFields.Length; i++)
                    arrFields[i] = "";
                arrFields[0] = objSms.Recipient ?? "";
                arrFields[1] = objSms.Sender ?? "";
                arrFields[18] = "3";
                foreach (byte b in Encoding.ASCII.GetBytes(objSms.Data ?? ""))
                    arrFields[20] += b.ToString("X2");
                numTrn = (numTrn + 1) % 100;
                strFrame = UcpFrame(numTrn.ToString("D2"), "O", arrFields);
            }
            else
            {
                strFrame = TapBlock((objSms.Recipient ?? "") + CR + (objSms.Data ?? "") + CR);
            }
            Log("> " + Readable(strFrame));
            string strAnswer = ProviderType == 0 ? SmscUcp(strFrame) : SmscTap(strFrame);
            Log("< " + Readable(strAnswer));
            Log("> ATH");
            ProviderResponse = Readable(strAnswer);
            numLastError = (ProviderType == 0 ? strAnswer.Contains("/R/51/A/") : strAnswer.IndexOf(ACK) >= 0) ? E_OK : E_REFUSED;
            return numLastError == E_OK && ProviderType == 0 ? strAnswer.Split('/')[6] : "";
        }

        /// <summary>A UCP operation 51 frame: STX, TRN/LEN/O-R/51/fields/, the checksum (sum of the bytes mod 256 in hex), ETX.</summary>
        private static string UcpFrame(string strTrn, string strOR, string[] arrFields)
        {
            string strRest = strOR + "/51/" + string.Join("/", arrFields) + "/";
            string strBody = strTrn + "/" + (strTrn.Length + 7 + strRest.Length + 2).ToString("D5") + "/" + strRest;
            return STX + strBody + (Checksum(strBody) & 0xFF).ToString("X2") + ETX;
        }

        /// <summary>A TAP block from its fields: STX, fields, ETX, the three checksum characters, CR.</summary>
        private static string TapBlock(string strFields)
        {
            string strBlock = STX + strFields + ETX;
            int numSum = Checksum(strBlock) & 0xFFF;
            return strBlock + (char)('0' + (numSum >> 8)) + (char)('0' + ((numSum >> 4) & 0xF)) + (char)('0' + (numSum & 0xF)) + CR;
        }

        /// <summary>The sum of the characters' 7-bit values.</summary>
        private static int Checksum(string strText)
        {
            int numSum = 0;
            foreach (char c in strText)
                numSum += c & 0x7F;
            return numSum;
        }

        /// <summary>The stand-in SMSC for UCP: checks the frame and answers 51 with A (the message id) or N with an error code.</summary>
        private static string SmscUcp(string strFrame)
        {
            string strInner = strFrame.Length > 4 && strFrame[0] == STX && strFrame[strFrame.Length - 1] == ETX ? strFrame.Substring(1, strFrame.Length - 2) : "";
            string strBody = strInner.Length > 2 ? strInner.Substring(0, strInner.Length - 2) : "";
            string[] arrParts = strBody.Split('/');
            string strTrn = arrParts[0], strError = null, strMessage = "";
            if (arrParts.Length != 38 || arrParts[2] != "O" || arrParts[3] != "51" || arrParts[1] != strInner.Length.ToString("D5"))
                strError = "02/Syntax error";
            else if (strInner.Substring(strBody.Length) != (Checksum(strBody) & 0xFF).ToString("X2"))
                strError = "01/Checksum error";
            else if (!Regex.IsMatch(arrParts[4], "^[0-9]+$"))
                strError = "06/AdC invalid";
            else
            {
                for (int i = 0; i + 1 < arrParts[24].Length; i += 2)
                    strMessage += (char)Convert.ToByte(arrParts[24].Substring(i, 2), 16);
                if (strMessage == "")
                    strError = "02/Message missing";
                else if (strMessage.Length > MAXMESSAGE)
                    strError = "24/Message too long";
            }
            string[] arrAnswer = strError == null ? new string[] { "A", "", arrParts[4] + ":" + DateTime.Now.ToString("ddMMyyHHmmss") } : ("N/" + strError).Split('/');
            return UcpFrame(strTrn, "R", arrAnswer);
        }

        /// <summary>The stand-in SMSC for TAP: checks the block and answers with a 2xx line and ACK, or a 5xx line and NAK.</summary>
        private static string SmscTap(string strBlock)
        {
            int numEtx = strBlock.IndexOf(ETX);
            string strFields = numEtx > 0 && strBlock[0] == STX ? strBlock.Substring(1, numEtx - 1) : "";
            int numCr = strFields.IndexOf(CR);
            if (numEtx < 0 || strBlock != TapBlock(strFields))
                return "" + NAK + CR;
            else if (numCr < 0 || !Regex.IsMatch(strFields.Substring(0, numCr), "^[0-9]+$"))
                return "511 Invalid pager ID" + CR + NAK + CR;
            string strMessage = strFields.Substring(numCr + 1).TrimEnd(CR);
            if (strMessage == "")
                return "512 Message missing" + CR + NAK + CR;
            else if (strMessage.Length > MAXMESSAGE)
                return "513 Message too long" + CR + NAK + CR;
            return "211 Page(s) sent successfully" + CR + ACK + CR;
        }
    }
}
