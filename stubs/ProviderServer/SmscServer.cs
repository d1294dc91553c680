// Stand-in for the provider's SMSC: SMPP 3.4 over TCP, a thread per connection. Each accepted
// message is delivered at once, to every bound receiver and transceiver.
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using AXmsCtrl;

namespace ProviderServer
{
    internal static class SmscServer
    {
        /// <summary>One connected ESME: its link, how it is bound and as whom.</summary>
        private class Session
        {
            public NetworkStream objStream;
            public uint numBind;
            public string strSystemID = "";
            public int numSequence;
        }

        // objLock guards the sessions, the message ids and their final dates.
        private static readonly object objLock = new object();
        private static readonly List<Session> lstSessions = new List<Session>();
        private static readonly Dictionary<string, DateTime> mapFinalDates = new Dictionary<string, DateTime>();
        private static int numLastMessageID;

        public static void Start(int numPort)
        {
            TcpServer.Listen(numPort, Serve);
        }

        /// <summary>Answers the PDUs of one connection until it unbinds or closes.</summary>
        private static void Serve(NetworkStream objStream)
        {
            Session objSession = new Session { objStream = objStream };
            lock (objLock)
                lstSessions.Add(objSession);
            try
            {
                SmppPdu objPdu;
                while ((objPdu = SmppPdu.Read(objStream)) != null && Answer(objSession, objPdu))
                {
                }
            }
            finally
            {
                lock (objLock)
                    lstSessions.Remove(objSession);
            }
        }

        /// <summary>Answers one PDU; false after an unbind.</summary>
        private static bool Answer(Session objSession, SmppPdu objPdu)
        {
            // Responses, to the deliver_sm sent here, need no answer.
            if ((objPdu.numCommand & SmppPdu.RESP) != 0)
                return true;
            SmppPdu objResponse = new SmppPdu(objPdu.numCommand | SmppPdu.RESP, SmppPdu.ESME_ROK, objPdu.numSequence);
            SmppShortMessage objMessage = null;
            string strMessageID = null;
            switch (objPdu.numCommand)
            {
                case SmppPdu.BIND_RECEIVER:
                case SmppPdu.BIND_TRANSMITTER:
                case SmppPdu.BIND_TRANSCEIVER:
                    string strSystemID = objPdu.ReadString();
                    if (strSystemID == "")
                    {
                        objResponse.numStatus = SmppPdu.ESME_RINVSYSID;
                        break;
                    }
                    lock (objLock)
                    {
                        objSession.numBind = objPdu.numCommand;
                        objSession.strSystemID = strSystemID;
                    }
                    objResponse.AddString("SMSC");
                    break;
                case SmppPdu.SUBMIT_SM:
                    objMessage = objPdu.ReadShortMessage();
                    if (objSession.numBind == 0 || objSession.numBind == SmppPdu.BIND_RECEIVER)
                        objResponse.numStatus = SmppPdu.ESME_RINVBNDSTS;
                    else if (objMessage.strDestination == "")
                        objResponse.numStatus = SmppPdu.ESME_RINVDSTADR;
                    else
                    {
                        lock (objLock)
                        {
                            strMessageID = (++numLastMessageID).ToString();
                            mapFinalDates[strMessageID] = DateTime.UtcNow;
                        }
                        objResponse.AddString(strMessageID);
                    }
                    break;
                case SmppPdu.QUERY_SM:
                    string strQueryID = objPdu.ReadString();
                    DateTime dtFinal;
                    bool bKnown;
                    lock (objLock)
                        bKnown = mapFinalDates.TryGetValue(strQueryID, out dtFinal);
                    if (!bKnown)
                    {
                        objResponse.numStatus = SmppPdu.ESME_RQUERYFAIL;
                        break;
                    }
                    objResponse.AddString(strQueryID);
                    objResponse.AddString(SmppPdu.FormatTime(dtFinal));
                    objResponse.AddByte(SmppPdu.STATE_DELIVERED);
                    objResponse.AddByte(0);     // error_code
                    break;
                case SmppPdu.ENQUIRE_LINK:
                case SmppPdu.UNBIND:
                    break;
                default:
                    objResponse = new SmppPdu(SmppPdu.GENERIC_NACK, SmppPdu.ESME_RINVCMDID, objPdu.numSequence);
                    break;
            }
            objResponse.Write(objSession.objStream);
            if (strMessageID != null)
                Deliver(objSession, strMessageID, objMessage);
            return objPdu.numCommand != SmppPdu.UNBIND;
        }

        /// <summary>Sends an accepted message to every bound receiver and transceiver and, when asked,
        /// a delivery receipt to those bound with the sender's system_id.</summary>
        private static void Deliver(Session objSender, string strMessageID, SmppShortMessage objMessage)
        {
            Console.WriteLine("SMPP: message " + strMessageID + " from " + objSender.strSystemID + " to " + objMessage.strDestination + " accepted");
            string strNow = DateTime.Now.ToString("yyMMddHHmm");
            SmppShortMessage objReceipt = new SmppShortMessage();
            objReceipt.strSource = objMessage.strDestination;
            objReceipt.strDestination = objMessage.strSource;
            objReceipt.numEsmClass = SmppPdu.ESM_RECEIPT;
            objReceipt.arrData = Encoding.ASCII.GetBytes("id:" + strMessageID + " sub:001 dlvrd:001 submit date:" + strNow + " done date:" + strNow + " stat:DELIVRD err:000");
            // Registered delivery 1: a receipt for the final outcome, here DELIVERED.
            bool bReceipt = (objMessage.numRegisteredDelivery & 0x03) == 1;
            objMessage.numEsmClass &= SmppPdu.ESM_UDHI;
            objMessage.numRegisteredDelivery = 0;
            Session[] arrSessions;
            lock (objLock)
                arrSessions = lstSessions.ToArray();
            foreach (Session objSession in arrSessions)
            {
                if (objSession.numBind != SmppPdu.BIND_RECEIVER && objSession.numBind != SmppPdu.BIND_TRANSCEIVER)
                    continue;
                DeliverTo(objSession, objMessage);
                if (bReceipt && objSession.strSystemID == objSender.strSystemID)
                    DeliverTo(objSession, objReceipt);
            }
        }

        /// <summary>One deliver_sm to a session; a link that fails is left to its own thread to end.</summary>
        private static void DeliverTo(Session objSession, SmppShortMessage objMessage)
        {
            SmppPdu objPdu = new SmppPdu(SmppPdu.DELIVER_SM, SmppPdu.ESME_ROK, (uint)Interlocked.Increment(ref objSession.numSequence));
            objPdu.AddShortMessage(objMessage);
            try
            {
                objPdu.Write(objSession.objStream);
            }
            catch (Exception)
            {
                // The session's own thread sees the broken link and ends it.
            }
        }
    }
}
