// Stand-in for the toolkit control's SMPP link: the SMPP 3.4 PDU codec, shared by the SMPP object and the stand-in SMSC.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace AXmsCtrl
{
    /// <summary>The body fields that submit_sm and deliver_sm share.</summary>
    internal class SmppShortMessage
    {
        public string strServiceType = "", strSource = "", strDestination = "";
        public int numSourceTON, numSourceNPI, numDestinationTON, numDestinationNPI;
        public int numEsmClass, numRegisteredDelivery, numDataCoding;
        public byte[] arrData = new byte[0];
    }

    /// <summary>One SMPP 3.4 PDU: the header fields and a body written and read field by field.</summary>
    internal class SmppPdu
    {
        public const uint BIND_RECEIVER = 0x01, BIND_TRANSMITTER = 0x02, QUERY_SM = 0x03, SUBMIT_SM = 0x04, DELIVER_SM = 0x05,
            UNBIND = 0x06, BIND_TRANSCEIVER = 0x09, ENQUIRE_LINK = 0x15, GENERIC_NACK = 0x80000000, RESP = 0x80000000;
        public const uint ESME_ROK = 0x00, ESME_RINVCMDID = 0x03, ESME_RINVBNDSTS = 0x04, ESME_RINVDSTADR = 0x0B,
            ESME_RBINDFAIL = 0x0D, ESME_RINVPASWD = 0x0E, ESME_RINVSYSID = 0x0F, ESME_RQUERYFAIL = 0x67;
        public const int ESM_RECEIPT = 0x04, ESM_UDHI = 0x40;
        public const int STATE_DELIVERED = 2;

        private static readonly Dictionary<uint, string> mapNames = new Dictionary<uint, string>
        {
            { BIND_RECEIVER, "bind_receiver" }, { BIND_TRANSMITTER, "bind_transmitter" }, { QUERY_SM, "query_sm" },
            { SUBMIT_SM, "submit_sm" }, { DELIVER_SM, "deliver_sm" }, { UNBIND, "unbind" },
            { BIND_TRANSCEIVER, "bind_transceiver" }, { ENQUIRE_LINK, "enquire_link" },
        };
        private static readonly Encoding objLatin1 = Encoding.GetEncoding(28591);

        public uint numCommand, numStatus, numSequence;
        private readonly List<byte> lstBody = new List<byte>();
        private int numPos;

        public SmppPdu(uint numCommand, uint numStatus, uint numSequence)
        {
            this.numCommand = numCommand;
            this.numStatus = numStatus;
            this.numSequence = numSequence;
        }

        public void AddByte(int numValue)
        {
            lstBody.Add((byte)numValue);
        }

        /// <summary>A C-Octet String: the text and a closing NUL.</summary>
        public void AddString(string strValue)
        {
            lstBody.AddRange(objLatin1.GetBytes(strValue ?? ""));
            lstBody.Add(0);
        }

        /// <summary>Reads the next byte; 0 past the end of the body.</summary>
        public int ReadByte()
        {
            return numPos < lstBody.Count ? lstBody[numPos++] : 0;
        }

        /// <summary>Reads the next C-Octet String; "" past the end of the body.</summary>
        public string ReadString()
        {
            int numEnd = lstBody.IndexOf(0, numPos);
            if (numEnd < 0)
                numEnd = lstBody.Count;
            string strValue = objLatin1.GetString(lstBody.GetRange(numPos, numEnd - numPos).ToArray());
            numPos = Math.Min(numEnd + 1, lstBody.Count);
            return strValue;
        }

        /// <summary>Writes the submit_sm / deliver_sm body; no optional parameters.</summary>
        public void AddShortMessage(SmppShortMessage objMessage)
        {
            AddString(objMessage.strServiceType);
            AddByte(objMessage.numSourceTON);
            AddByte(objMessage.numSourceNPI);
            AddString(objMessage.strSource);
            AddByte(objMessage.numDestinationTON);
            AddByte(objMessage.numDestinationNPI);
            AddString(objMessage.strDestination);
            AddByte(objMessage.numEsmClass);
            AddByte(0);     // protocol_id
            AddByte(0);     // priority_flag
            AddString("");  // schedule_delivery_time: now
            AddString("");  // validity_period: the SMSC's default
            AddByte(objMessage.numRegisteredDelivery);
            AddByte(0);     // replace_if_present_flag
            AddByte(objMessage.numDataCoding);
            AddByte(0);     // sm_default_msg_id
            AddByte(objMessage.arrData.Length);
            lstBody.AddRange(objMessage.arrData);
        }

        /// <summary>Reads the submit_sm / deliver_sm body; optional parameters are skipped.</summary>
        public SmppShortMessage ReadShortMessage()
        {
            SmppShortMessage objMessage = new SmppShortMessage();
            objMessage.strServiceType = ReadString();
            objMessage.numSourceTON = ReadByte();
            objMessage.numSourceNPI = ReadByte();
            objMessage.strSource = ReadString();
            objMessage.numDestinationTON = ReadByte();
            objMessage.numDestinationNPI = ReadByte();
            objMessage.strDestination = ReadString();
            objMessage.numEsmClass = ReadByte();
            ReadByte();
            ReadByte();
            ReadString();
            ReadString();
            objMessage.numRegisteredDelivery = ReadByte();
            ReadByte();
            objMessage.numDataCoding = ReadByte();
            ReadByte();
            int numLength = Math.Min(ReadByte(), lstBody.Count - numPos);
            objMessage.arrData = lstBody.GetRange(numPos, numLength).ToArray();
            numPos += numLength;
            return objMessage;
        }

        /// <summary>Sends the PDU in one write; the lock keeps PDUs of two threads apart.</summary>
        public void Write(Stream objStream)
        {
            byte[] arrPdu = new byte[16 + lstBody.Count];
            uint[] arrHeader = { (uint)arrPdu.Length, numCommand, numStatus, numSequence };
            for (int i = 0; i < 16; i++)
                arrPdu[i] = (byte)(arrHeader[i / 4] >> (24 - 8 * (i % 4)));
            lstBody.CopyTo(arrPdu, 16);
            lock (objStream)
                objStream.Write(arrPdu, 0, arrPdu.Length);
        }

        /// <summary>Reads one PDU; null when the link is closed.</summary>
        public static SmppPdu Read(Stream objStream)
        {
            byte[] arrHeader = new byte[16];
            if (!ReadFull(objStream, arrHeader))
                return null;
            uint[] arrFields = new uint[4];
            for (int i = 0; i < 16; i++)
                arrFields[i / 4] = (arrFields[i / 4] << 8) | arrHeader[i];
            byte[] arrBody = new byte[arrFields[0] - 16];
            if (!ReadFull(objStream, arrBody))
                return null;
            SmppPdu objPdu = new SmppPdu(arrFields[1], arrFields[2], arrFields[3]);
            objPdu.lstBody.AddRange(arrBody);
            return objPdu;
        }

        private static bool ReadFull(Stream objStream, byte[] arrBuffer)
        {
            for (int numDone = 0, numRead; numDone < arrBuffer.Length; numDone += numRead)
            {
                numRead = objStream.Read(arrBuffer, numDone, arrBuffer.Length - numDone);
                if (numRead <= 0)
                    return false;
            }
            return true;
        }

        /// <summary>An SMPP absolute time, "YYMMDDhhmmsstnnp", of a moment, given in UTC.</summary>
        public static string FormatTime(DateTime dtTime)
        {
            return dtTime.ToUniversalTime().ToString("yyMMddHHmmss", CultureInfo.InvariantCulture) + "000+";
        }

        /// <summary>The moment of an SMPP absolute time, in UTC; MinValue when the text is not one.</summary>
        public static DateTime ParseTime(string strTime)
        {
            DateTime dtTime;
            int numQuarters;
            if (strTime.Length != 16 || !DateTime.TryParseExact(strTime.Substring(0, 12), "yyMMddHHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, out dtTime)
                || !int.TryParse(strTime.Substring(13, 2), out numQuarters))
                return DateTime.MinValue;
            // nn is the offset from UTC in quarter hours, p its sign.
            return DateTime.SpecifyKind(dtTime.AddMinutes((strTime[15] == '-' ? 15 : -15) * numQuarters), DateTimeKind.Utc);
        }

        /// <summary>The command name, sequence, status and body length, for the logs.</summary>
        public override string ToString()
        {
            string strName;
            if (numCommand == GENERIC_NACK)
                strName = "generic_nack";
            else if (mapNames.TryGetValue(numCommand & ~RESP, out strName))
                strName += (numCommand & RESP) != 0 ? "_resp" : "";
            else
                strName = "command 0x" + numCommand.ToString("X8");
            return strName + " seq " + numSequence + " status 0x" + numStatus.ToString("X") + ", " + lstBody.Count + " body bytes";
        }
    }
}
