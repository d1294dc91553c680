// Stand-in for the toolkit control: MmsProtocolMm7, a SOAP MM7 SubmitReq POSTed to the provider's VASP interface.
using System;
using System.Collections.Generic;
using System.Net;
using System.Security;
using System.Text;
using System.Text.RegularExpressions;

namespace AXmsCtrl
{
    public class MmsProtocolMm7Class : Toolkit, MmsProtocolMm7
    {
        /// <summary>The MM7 dialog's lists: the schemas and versions that ProviderMM7Schema and ProviderMM7Version index.</summary>
        private static readonly string[] arrSchemas = { "REL-5-MM7-1-0", "REL-5-MM7-1-1", "REL-5-MM7-1-2", "REL-5-MM7-1-3",
            "REL-5-MM7-1-4", "REL-5-MM7-1-5", "REL-6-MM7-1-0", "REL-6-MM7-1-1", "REL-6-MM7-1-2", "REL-6-MM7-1-3" };
        private static readonly string[] arrVersions = { "5.2.0", "5.3.0", "5.4.0", "5.5.0", "5.6.0", "5.7.0", "5.8.0", "5.9.0",
            "5.10.0", "5.11.0", "6.0.0", "6.1.0", "6.2.0", "6.3.0", "6.4.0", "6.5.0", "6.6.0", "6.7.0" };

        public string ProviderURL { get; set; }
        public string ProviderWebAccount { get; set; }
        public string ProviderWebPassword { get; set; }
        public int ProviderUseSSL { get; set; }
        public int ProviderMM7Schema { get; set; }
        public int ProviderMM7Variation { get; set; }
        public int ProviderMM7Version { get; set; }

        public MmsProtocolMm7Class()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            ProviderURL = "";
            ProviderWebAccount = "";
            ProviderWebPassword = "";
            ProviderUseSSL = 0;
            ProviderMM7Schema = 0;
            ProviderMM7Variation = 0;
            ProviderMM7Version = 0;
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "ProviderURL", "ProviderWebAccount", "ProviderWebPassword", "ProviderUseSSL", "ProviderMM7Schema", "ProviderMM7Variation", "ProviderMM7Version" }; }
        }

        /// <summary>POSTs the SubmitReq with the slides as multipart/related; StatusCode 1000 in the SubmitRsp is success.</summary>
        public void Send(ref object objMessage)
        {
            try
            {
                MmsMessageClass objMms = (MmsMessageClass)objMessage;
                List<MmsPart> lstParts = MmsMime.GetParts(objMms);
                if (lstParts == null)
                {
                    numLastError = E_ATTACHMENT;
                    return;
                }
                string strNamespace = "http://www.3gpp.org/ftp/Specs/archive/23_series/23.140/schema/" + arrSchemas[ProviderMM7Schema];
                StringBuilder objTo = new StringBuilder();
                foreach (KeyValuePair<string, int> objRecipient in objMms.lstRecipients)
                    objTo.Append("<Number>" + SecurityElement.Escape(objRecipient.Key) + "</Number>");
                string strSoap = "<?xml version=\"1.0\" encoding=\"utf-8\"?>"
                    + "<env:Envelope xmlns:env=\"http://schemas.xmlsoap.org/soap/envelope/\">"
                    + "<env:Header><mm7:TransactionID xmlns:mm7=\"" + strNamespace + "\" env:mustUnderstand=\"1\">" + Guid.NewGuid().ToString("N") + "</mm7:TransactionID></env:Header>"
                    + "<env:Body><SubmitReq xmlns=\"" + strNamespace + "\"><MM7Version>" + arrVersions[ProviderMM7Version] + "</MM7Version>"
                    + "<SenderIdentification><SenderAddress><Number>" + SecurityElement.Escape(objMms.From) + "</Number></SenderAddress></SenderIdentification>"
                    + "<Recipients><To>" + objTo + "</To></Recipients><Subject>" + SecurityElement.Escape(objMms.Subject) + "</Subject>"
                    + "<Content href=\"cid:mms-content\"/></SubmitReq></env:Body></env:Envelope>";

                // The SOAP part first, then the MIME content that it refers to.
                string strInner = MmsMime.NewBoundary();
                string strOuter = MmsMime.NewBoundary();
                List<MmsPart> lstBody = new List<MmsPart>
                {
                    new MmsPart { strType = "text/xml; charset=utf-8", strId = "mm7-soap", arrData = Encoding.UTF8.GetBytes(strSoap) },
                    new MmsPart { strType = MmsMime.RelatedType(strInner), strId = "mms-content", arrData = MmsMime.Multipart(lstParts, strInner) }
                };
                string strUrl = ProviderURL.Contains("://") ? ProviderURL : (ProviderUseSSL != 0 ? "https://" : "http://") + ProviderURL;
                Log("POST " + strUrl + ": " + strSoap);
                string strAnswer;
                MmsMime.Post(strUrl, MmsMime.RelatedType(strOuter) + "; type=\"text/xml\"; start=\"<mm7-soap>\"", MmsMime.Multipart(lstBody, strOuter),
                    null, ProviderWebAccount, ProviderWebPassword, out strAnswer);
                Log("Answer: " + strAnswer);
                Match objStatus = Regex.Match(strAnswer, @"<(\w+:)?StatusCode>\s*(\d+)\s*<");
                numLastError = !objStatus.Success ? E_PROTOCOL : objStatus.Groups[2].Value == "1000" ? E_OK : E_PROVIDERERROR;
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
