// Stand-in for the toolkit control: MmsProtocolMm1, with the GPRS modem as a device store folder
// and the MMSC reached over HTTP, through the WAP gateway as proxy when one is set.
using System;
using System.Collections.Generic;
using System.Net;

namespace AXmsCtrl
{
    public class MmsProtocolMm1Class : DeviceProtocol, MmsProtocolMm1
    {
        public string ProviderMMSC { get; set; }
        public string ProviderAPN { get; set; }
        public string ProviderAPNAccount { get; set; }
        public string ProviderAPNPassword { get; set; }
        public string ProviderWAPGateway { get; set; }
        public string ProviderResponse { get; internal set; }

        /// <summary>Whether Connect opened the data connection.</summary>
        private bool bConnected;

        public MmsProtocolMm1Class()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            ProviderMMSC = "";
            ProviderAPN = "";
            ProviderAPNAccount = "";
            ProviderAPNPassword = "";
            ProviderWAPGateway = "";
            ProviderResponse = "";
        }

        /// <summary>Opens the data connection on the device's access point (ProviderAPN).</summary>
        public void Connect()
        {
            if (OpenDevice() == null)
                return;
            if (ProviderAPN == "")
            {
                numLastError = E_NOAPN;
                return;
            }
            Log("> AT+CGDCONT=1,\"IP\",\"" + ProviderAPN + "\"" + (ProviderAPNAccount == "" ? "" : " as " + ProviderAPNAccount));
            Log("< CONNECT");
            bConnected = true;
            numLastError = E_OK;
        }

        public void Disconnect()
        {
            if (bConnected)
                Log("Disconnected");
            bConnected = false;
            numLastError = E_OK;
        }

        /// <summary>POSTs the message as MIME to the MMSC; ProviderResponse is the MMSC's answer.</summary>
        public void Send(ref object objMessage)
        {
            ProviderResponse = "";
            if (!bConnected)
            {
                numLastError = E_NOTCONNECTED;
                return;
            }
            try
            {
                MmsMessageClass objMms = (MmsMessageClass)objMessage;
                List<MmsPart> lstParts = MmsMime.GetParts(objMms);
                if (lstParts == null)
                {
                    numLastError = E_ATTACHMENT;
                    return;
                }
                // The WAP gateway, host or host:port (port 8080 by default), serves as HTTP proxy.
                WebProxy objProxy = null;
                if (ProviderWAPGateway != "")
                {
                    string[] arrGateway = ProviderWAPGateway.Split(':');
                    objProxy = new WebProxy(arrGateway[0], arrGateway.Length > 1 ? int.Parse(arrGateway[1]) : 8080);
                }
                string strUrl = ProviderMMSC.Contains("://") ? ProviderMMSC : "http://" + ProviderMMSC;
                Log("POST " + strUrl + (objProxy == null ? "" : " through " + ProviderWAPGateway));
                string strAnswer;
                bool bAccepted = MmsMime.Post(strUrl, "message/rfc822", MmsMime.Message(objMms, lstParts), objProxy, "", "", out strAnswer);
                ProviderResponse = strAnswer;
                Log("Answer: " + strAnswer);
                numLastError = bAccepted ? E_OK : E_PROVIDERERROR;
            }
            catch (WebException objError)
            {
                Log("Failed: " + objError.Message);
                numLastError = E_CONNECT;
            }
            catch (Exception objError)
            {
                Log("Failed: " + objError.Message);
                numLastError = E_PROTOCOL;
            }
        }
    }
}
