// Stand-in for the toolkit control: SmsProtocolSmpp, an SMPP 3.4 client over TCP.
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace AXmsCtrl
{
    public class SmsProtocolSmppClass : Toolkit, SmsProtocolSmpp
    {
        // data_coding and code page of each SystemCharSet, in the advanced dialog's list order: SMSC Default,
        // GSM (IA5), ASCII, Latin (8859-1), JIS, Cyrillic, Hebrew, Japanese, Greek (SMPP 3.4 has no Greek code).
        private static readonly int[] arrCharSetCodings = { 0x00, 0x01, 0x01, 0x03, 0x05, 0x06, 0x07, 0x0A, 0x00 };
        private static readonly int[] arrCharSetCodePages = { 28591, 20127, 20127, 28591, 932, 28595, 28598, 50220, 28597 };
        // The bind command of each SystemMode, in the SMPP dialog's list order.
        private static readonly uint[] arrBindCommands = { SmppPdu.BIND_TRANSCEIVER, SmppPdu.BIND_TRANSMITTER, SmppPdu.BIND_RECEIVER };
        // The text of each SMPP 3.4 message_state.
        private static readonly string[] arrStates = { "Unknown", "En route", "Delivered", "Expired", "Deleted", "Undeliverable", "Accepted", "Unknown", "Rejected" };
        private const int DATA_CODING_BINARY = 0x04, DATA_CODING_UCS2 = 0x08, DATA_CODING_CLASS0 = 0x10;

        // objLock guards the link, the responses that arrived and the received messages.
        private readonly object objLock = new object();
        private readonly Dictionary<uint, SmppPdu> mapResponses = new Dictionary<uint, SmppPdu>();
        private readonly Queue<SmsMessageClass> queReceived = new Queue<SmsMessageClass>();
        private TcpClient objClient;
        private NetworkStream objStream;
        private uint numSequence;
        private int numConcatReference;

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
            ServerPort = 2775;
            SystemID = "";
            SystemPassword = "";
            SystemMode = 0;
            SystemVersion = 34;
            SystemType = "";
            AddressRange = "";
            SystemSourceAddress = "";
            ServerTimeout = 10000;
            ServerKeepAlive = 0;
            SystemThroughput = 0;
            SystemCharSet = 0;
            SystemSourceTON = 0;
            SystemSourceNPI = 0;
            SystemDestinationTON = 0;
            SystemDestinationNPI = 0;
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "Server", "ServerPort", "SystemID", "SystemPassword", "SystemVersion", "SystemType", "AddressRange", "SystemSourceAddress", "ServerTimeout", "ServerKeepAlive", "SystemThroughput", "SystemCharSet", "SystemSourceTON", "SystemSourceNPI", "SystemDestinationTON", "SystemDestinationNPI" }; }
        }

        /// <summary>Opens the TCP link and binds in the SystemMode; ServerTimeout (ms) bounds each step.</summary>
        public void Connect()
        {
            Close();
            TcpClient objNewClient = new TcpClient();
            try
            {
                if (!objNewClient.ConnectAsync(ResolveHost(Server), ServerPort).Wait(ServerTimeout))
                {
                    objNewClient.Close();
                    Log("No answer from " + Server + ":" + ServerPort);
                    numLastError = E_TIMEOUT;
                    return;
                }
            }
            catch (Exception)
            {
                objNewClient.Close();
                Log("Unable to connect to " + Server + ":" + ServerPort);
                numLastError = E_CONNECT;
                return;
            }
            Log("Connected to " + Server + ":" + ServerPort);
            lock (objLock)
            {
                objClient = objNewClient;
                objStream = objNewClient.GetStream();
            }
            Thread objReader = new Thread(ReadLink);
            objReader.IsBackground = true;
            objReader.Start(objStream);

            // interface_version: 33, 34 and 50 stand for 0x33, 0x34 and 0x50.
            SmppPdu objBind = new SmppPdu(arrBindCommands[SystemMode], SmppPdu.ESME_ROK, 0);
            objBind.AddString(SystemID);
            objBind.AddString(SystemPassword);
            objBind.AddString(SystemType);
            objBind.AddByte(Convert.ToInt32(SystemVersion.ToString(), 16));
            objBind.AddByte(SystemSourceTON);
            objBind.AddByte(SystemSourceNPI);
            objBind.AddString(AddressRange);
            if (Request(objBind) == null)
            {
                int numError = numLastError;
                Close();
                numLastError = numError;
                return;
            }
            IsConnected = -1;
        }

        /// <summary>Unbinds and closes the link.</summary>
        public void Disconnect()
        {
            if (IsConnected == 0)
            {
                numLastError = E_NOTCONNECTED;
                return;
            }
            Request(new SmppPdu(SmppPdu.UNBIND, SmppPdu.ESME_ROK, 0));
            int numError = numLastError;
            Close();
            Log("Disconnected from " + Server + ":" + ServerPort);
            numLastError = numError;
        }

        /// <summary>Submits the message, in concatenated parts for a long multipart one; gives the (first) message_id.</summary>
        public string Send(ref object objMessage)
        {
            SmsMessageClass objSms = objMessage as SmsMessageClass;
            if (objSms == null)
            {
                numLastError = E_INVALIDDATA;
                return "";
            }
            int numFormat = objSms.Format;
            SmppShortMessage objShort = new SmppShortMessage();
            objShort.strSource = SystemSourceAddress;
            objShort.numSourceTON = SystemSourceTON;
            objShort.numSourceNPI = SystemSourceNPI;
            objShort.strDestination = objSms.Recipient;
            objShort.numDestinationTON = SystemDestinationTON;
            objShort.numDestinationNPI = SystemDestinationNPI;
            objShort.numRegisteredDelivery = objSms.RequestDeliveryStatus != 0 ? 1 : 0;
            byte[] arrData;
            int numMaxLength = 140;
            if (SmsConstantsClass.IsData(numFormat))
            {
                arrData = HexDecode(objSms.Data);
                if (arrData == null)
                {
                    numLastError = E_INVALIDDATA;
                    return "";
                }
                objShort.numDataCoding = DATA_CODING_BINARY;
                objShort.numEsmClass = numFormat == SmsConstantsClass.DATA_UDH ? SmppPdu.ESM_UDHI : 0;
            }
            else if (SmsConstantsClass.IsUnicode(numFormat))
            {
                arrData = Encoding.BigEndianUnicode.GetBytes(objSms.Data ?? "");
                objShort.numDataCoding = DATA_CODING_UCS2;
            }
            else
            {
                arrData = Encoding.GetEncoding(arrCharSetCodePages[SystemCharSet]).GetBytes(objSms.Data ?? "");
                objShort.numDataCoding = arrCharSetCodings[SystemCharSet];
                numMaxLength = 160;
            }
            // Flash: GSM data coding with message class 0, in the default alphabet or UCS-2.
            if (SmsConstantsClass.IsFlash(numFormat))
                objShort.numDataCoding = DATA_CODING_CLASS0 | (SmsConstantsClass.IsUnicode(numFormat) ? DATA_CODING_UCS2 : 0);

            List<byte[]> lstParts = new List<byte[]>();
            if (arrData.Length <= numMaxLength)
            {
                lstParts.Add(arrData);
            }
            else if (SmsConstantsClass.IsMultipart(numFormat) || numFormat == SmsConstantsClass.DATA_UDH)
            {
                // Concatenated parts: a UDH before each part with the message's own header elements
                // (DATA_UDH) and a concatenation element (IEI 0x00: reference, part count, part number),
                // leaving 134 octets (67 UCS-2 characters) or 153 characters, less those elements.
                int numHeader = numFormat == SmsConstantsClass.DATA_UDH ? Math.Min(arrData[0] + 1, arrData.Length) : 0;
                int numElements = Math.Max(0, numHeader - 1);
                int numPartLength = (numMaxLength == 160 ? 153 : 134) - numElements;
                int numParts = (arrData.Length - numHeader + numPartLength - 1) / numPartLength;
                numConcatReference = (numConcatReference + 1) & 0xFF;
                for (int i = 0; i < numParts; i++)
                {
                    List<byte> lstPart = new List<byte> { (byte)(numElements + 5) };
                    lstPart.AddRange(new ArraySegment<byte>(arrData, 1, numElements));
                    lstPart.AddRange(new byte[] { 0x00, 0x03, (byte)numConcatReference, (byte)numParts, (byte)(i + 1) });
                    int numStart = numHeader + i * numPartLength;
                    lstPart.AddRange(new ArraySegment<byte>(arrData, numStart, Math.Min(numPartLength, arrData.Length - numStart)));
                    lstParts.Add(lstPart.ToArray());
                }
                objShort.numEsmClass = SmppPdu.ESM_UDHI;
            }
            else
            {
                numLastError = E_MESSAGETOOLONG;
                return "";
            }

            string strReference = null;
            foreach (byte[] arrPart in lstParts)
            {
                objShort.arrData = arrPart;
                SmppPdu objSubmit = new SmppPdu(SmppPdu.SUBMIT_SM, SmppPdu.ESME_ROK, 0);
                objSubmit.AddShortMessage(objShort);
                SmppPdu objResponse = Request(objSubmit);
                if (objResponse == null)
                    return "";
                string strMessageID = objResponse.ReadString();
                if (strReference == null)
                    strReference = strMessageID;
                Log("Message to " + objShort.strDestination + " accepted, message_id " + strMessageID);
            }
            numLastError = E_OK;
            return strReference;
        }

        /// <summary>query_sm: the message_state of a message sent, with final_date as completion time.</summary>
        public object QueryStatus(string strReference)
        {
            SmppPdu objQuery = new SmppPdu(SmppPdu.QUERY_SM, SmppPdu.ESME_ROK, 0);
            objQuery.AddString(strReference);
            objQuery.AddByte(SystemSourceTON);
            objQuery.AddByte(SystemSourceNPI);
            objQuery.AddString(SystemSourceAddress);
            SmppPdu objResponse = Request(objQuery);
            if (objResponse == null)
                return null;
            objResponse.ReadString();
            string strFinalDate = objResponse.ReadString();
            int numState = objResponse.ReadByte();
            DateTime dtFinal = SmppPdu.ParseTime(strFinalDate);

            SmsDeliveryStatusClass objStatus = new SmsDeliveryStatusClass();
            objStatus.Status = numState;
            objStatus.StatusDescription = arrStates[numState < arrStates.Length ? numState : 0];
            // Final states: DELIVERED, EXPIRED, DELETED, UNDELIVERABLE, ACCEPTED, REJECTED.
            objStatus.IsCompleted = (numState >= 2 && numState <= 6) || numState == 8 ? -1 : 0;
            objStatus.StatusCompletedTime = dtFinal == DateTime.MinValue ? strFinalDate : dtFinal.ToLocalTime().ToString("yyyy-MM-dd HH:mm:ss");
            return objStatus;
        }

        /// <summary>The first message that has arrived, taken from the queue; never waits.</summary>
        public object GetFirstMessage()
        {
            return GetNextMessage();
        }

        /// <summary>The next message that has arrived; E_NOMESSAGES when none is left.</summary>
        public object GetNextMessage()
        {
            lock (objLock)
            {
                if (IsConnected == 0)
                {
                    numLastError = E_NOTCONNECTED;
                    return null;
                }
                if (queReceived.Count == 0)
                {
                    numLastError = E_NOMESSAGES;
                    return null;
                }
                numLastError = E_OK;
                return queReceived.Dequeue();
            }
        }

        /// <summary>Sends a request and waits ServerTimeout ms for its response; null (and LastError set) on failure.</summary>
        private SmppPdu Request(SmppPdu objRequest)
        {
            NetworkStream objLinkStream;
            lock (objLock)
            {
                objLinkStream = objStream;
                objRequest.numSequence = ++numSequence;
            }
            if (objLinkStream == null)
            {
                numLastError = E_NOTCONNECTED;
                return null;
            }
            try
            {
                LogPdu("Sent", objRequest);
                objRequest.Write(objLinkStream);
            }
            catch (Exception)
            {
                numLastError = E_NOTCONNECTED;
                return null;
            }

            // The reader thread files each response by sequence number.
            SmppPdu objResponse;
            DateTime dtEnd = DateTime.Now.AddMilliseconds(ServerTimeout);
            lock (objLock)
            {
                while (!mapResponses.TryGetValue(objRequest.numSequence, out objResponse))
                {
                    int numLeft = (int)(dtEnd - DateTime.Now).TotalMilliseconds;
                    if (objStream != objLinkStream)
                    {
                        numLastError = E_NOTCONNECTED;
                        return null;
                    }
                    if (numLeft <= 0)
                    {
                        numLastError = E_TIMEOUT;
                        return null;
                    }
                    Monitor.Wait(objLock, numLeft);
                }
                mapResponses.Remove(objRequest.numSequence);
            }
            numLastError = StatusError(objResponse);
            return numLastError == E_OK ? objResponse : null;
        }

        /// <summary>The LastError for a response: its command_status as one of the toolkit's codes.</summary>
        private static int StatusError(SmppPdu objResponse)
        {
            if (objResponse.numCommand == SmppPdu.GENERIC_NACK)
                return E_PROTOCOL;
            switch (objResponse.numStatus)
            {
                case SmppPdu.ESME_ROK:
                    return E_OK;
                case SmppPdu.ESME_RBINDFAIL:
                case SmppPdu.ESME_RINVPASWD:
                case SmppPdu.ESME_RINVSYSID:
                    return E_REFUSED;
                case SmppPdu.ESME_RINVDSTADR:
                    return E_INVALIDRECIPIENT;
                case SmppPdu.ESME_RQUERYFAIL:
                    return E_UNKNOWNREFERENCE;
                default:
                    return E_PROVIDERERROR;
            }
        }

        /// <summary>Reads the server's PDUs until the link closes: answers deliver_sm, enquire_link and
        /// unbind, queues the messages delivered and files responses for the call waiting on them.</summary>
        private void ReadLink(object objState)
        {
            NetworkStream objLinkStream = (NetworkStream)objState;
            try
            {
                SmppPdu objPdu;
                while ((objPdu = SmppPdu.Read(objLinkStream)) != null)
                {
                    LogPdu("Received", objPdu);
                    SmppPdu objAnswer = null;
                    if ((objPdu.numCommand & SmppPdu.RESP) != 0)
                    {
                        lock (objLock)
                        {
                            mapResponses[objPdu.numSequence] = objPdu;
                            Monitor.PulseAll(objLock);
                        }
                    }
                    else if (objPdu.numCommand == SmppPdu.DELIVER_SM)
                    {
                        SmsMessageClass objSms = ToMessage(objPdu.ReadShortMessage());
                        lock (objLock)
                            queReceived.Enqueue(objSms);
                        objAnswer = new SmppPdu(SmppPdu.DELIVER_SM | SmppPdu.RESP, SmppPdu.ESME_ROK, objPdu.numSequence);
                        objAnswer.AddString("");
                    }
                    else if (objPdu.numCommand == SmppPdu.ENQUIRE_LINK || objPdu.numCommand == SmppPdu.UNBIND)
                    {
                        objAnswer = new SmppPdu(objPdu.numCommand | SmppPdu.RESP, SmppPdu.ESME_ROK, objPdu.numSequence);
                    }
                    else
                    {
                        objAnswer = new SmppPdu(SmppPdu.GENERIC_NACK, SmppPdu.ESME_RINVCMDID, objPdu.numSequence);
                    }
                    if (objAnswer != null)
                    {
                        LogPdu("Sent", objAnswer);
                        objAnswer.Write(objLinkStream);
                    }
                }
            }
            catch (Exception)
            {
                // The link broke or was closed.
            }
            lock (objLock)
            {
                if (objStream == objLinkStream)
                {
                    objStream = null;
                    IsConnected = 0;
                }
                Monitor.PulseAll(objLock);
            }
        }

        /// <summary>A message delivered, as an SmsMessage: the format and text from data_coding and the UDH indicator.</summary>
        private static SmsMessageClass ToMessage(SmppShortMessage objShort)
        {
            SmsMessageClass objSms = new SmsMessageClass();
            objSms.Sender = objShort.strSource;
            objSms.Recipient = objShort.strDestination;
            objSms.Time = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
            bool bUDH = (objShort.numEsmClass & SmppPdu.ESM_UDHI) != 0;
            bool bFlash = (objShort.numDataCoding & 0xF7) == DATA_CODING_CLASS0;
            int numCoding = bFlash ? objShort.numDataCoding & DATA_CODING_UCS2 : objShort.numDataCoding;
            if (numCoding == DATA_CODING_BINARY || numCoding == 0x02)
            {
                objSms.Format = bUDH ? SmsConstantsClass.DATA_UDH : SmsConstantsClass.DATA;
                objSms.Data = BitConverter.ToString(objShort.arrData).Replace("-", "");
                return objSms;
            }
            // A text part keeps its text only; the UDH length is its first octet.
            int numStart = bUDH && objShort.arrData.Length > 0 ? Math.Min(objShort.arrData[0] + 1, objShort.arrData.Length) : 0;
            int numCharSet = Array.IndexOf(arrCharSetCodings, numCoding);
            Encoding objEncoding = numCoding == DATA_CODING_UCS2 ? Encoding.BigEndianUnicode : Encoding.GetEncoding(arrCharSetCodePages[Math.Max(numCharSet, 0)]);
            objSms.Data = objEncoding.GetString(objShort.arrData, numStart, objShort.arrData.Length - numStart);
            if (numCoding == DATA_CODING_UCS2)
                objSms.Format = bFlash ? SmsConstantsClass.UNICODE_FLASH : bUDH ? SmsConstantsClass.UNICODE_MULTIPART : SmsConstantsClass.UNICODE;
            else
                objSms.Format = bFlash ? SmsConstantsClass.TEXT_FLASH : bUDH ? SmsConstantsClass.TEXT_MULTIPART : SmsConstantsClass.TEXT;
            return objSms;
        }

        /// <summary>The bytes of a hex string; null when it is not one.</summary>
        private static byte[] HexDecode(string strHex)
        {
            strHex = strHex ?? "";
            if (strHex.Length % 2 != 0)
                return null;
            byte[] arrBytes = new byte[strHex.Length / 2];
            for (int i = 0; i < arrBytes.Length; i++)
                if (!byte.TryParse(strHex.Substring(2 * i, 2), System.Globalization.NumberStyles.AllowHexSpecifier, null, out arrBytes[i]))
                    return null;
            return arrBytes;
        }

        /// <summary>Drops the TCP link; its reader thread then ends.</summary>
        private void Close()
        {
            TcpClient objOldClient;
            lock (objLock)
            {
                objOldClient = objClient;
                objClient = null;
                objStream = null;
                IsConnected = 0;
                Monitor.PulseAll(objLock);
            }
            if (objOldClient != null)
                objOldClient.Close();
        }

        /// <summary>Logs a PDU sent or received; the lock keeps the reader's lines and the caller's apart.</summary>
        private void LogPdu(string strDirection, SmppPdu objPdu)
        {
            lock (objLock)
                Log(strDirection + " " + objPdu);
        }
    }
}
