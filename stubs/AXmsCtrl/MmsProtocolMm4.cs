// Stand-in for the toolkit control: MmsProtocolMm4, the message sent by SMTP to the provider's MMS relay.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Mail;
using System.Net.Mime;
using System.Net.Sockets;

namespace AXmsCtrl
{
    public class MmsProtocolMm4Class : Toolkit, MmsProtocolMm4
    {
        public string ProviderHost { get; set; }
        public string ProviderDomain { get; set; }
        public int ProviderPort { get; set; }
        public string ProviderAccount { get; set; }
        public string ProviderPassword { get; set; }

        public MmsProtocolMm4Class()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            ProviderHost = "";
            ProviderDomain = "";
            ProviderPort = 0;
            ProviderAccount = "";
            ProviderPassword = "";
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "ProviderHost", "ProviderDomain", "ProviderPort", "ProviderAccount", "ProviderPassword" }; }
        }

        /// <summary>Sends the message by SMTP, with AUTH when an account is set; each slide's texts and files become MIME parts.</summary>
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
                if (objMms.lstRecipients.Count == 0)
                {
                    numLastError = E_INVALIDRECIPIENT;
                    return;
                }
                // In this stub the message goes out as a plain mail with attachments, with none of
                // the X-Mms headers that the MM4 interface defines for a forwarded message.
                using (MailMessage objMail = new MailMessage())
                {
                    // Without a sender the message comes from the provider's domain.
                    objMail.From = new MailAddress(objMms.From != "" ? Address(objMms.From) : "mms@" + ProviderDomain);
                    foreach (KeyValuePair<string, int> objRecipient in objMms.lstRecipients)
                        objMail.To.Add(new MailAddress(Address(objRecipient.Key)));
                    objMail.Subject = objMms.Subject;
                    // Mono's SmtpClient needs a body; the parts follow it.
                    objMail.Body = "";
                    foreach (MmsPart objPart in lstParts)
                    {
                        Attachment objAttachment = new Attachment(new MemoryStream(objPart.arrData), new ContentType(objPart.strType));
                        objAttachment.ContentId = objPart.strId;
                        objAttachment.ContentDisposition.Inline = true;
                        if (objPart.strName != null)
                            objAttachment.Name = objPart.strName;
                        objMail.Attachments.Add(objAttachment);
                    }
                    SmtpClient objSmtp = new SmtpClient(ResolveHost(ProviderHost), ProviderPort);
                    if (ProviderAccount != "")
                        objSmtp.Credentials = new NetworkCredential(ProviderAccount, ProviderPassword);
                    Log("SMTP " + ProviderHost + ":" + ProviderPort + ": from " + objMail.From.Address + " to " + objMail.To + ", " + lstParts.Count + " parts");
                    objSmtp.Send(objMail);
                    Log("Sent");
                }
                numLastError = E_OK;
            }
            catch (FormatException objError)
            {
                Log("Failed: " + objError.Message);
                numLastError = E_INVALIDRECIPIENT;
            }
            catch (SmtpException objError)
            {
                // No connection, or an answer that refused the message.
                Log("Failed: " + objError.Message);
                numLastError = objError.StatusCode == SmtpStatusCode.GeneralFailure || objError.InnerException is SocketException ? E_CONNECT : E_REFUSED;
            }
            catch (Exception objError)
            {
                Log("Failed: " + objError.Message);
                numLastError = E_PROTOCOL;
            }
        }

        /// <summary>A phone number as the MMS relay's address: &lt;number&gt;/TYPE=PLMN@ProviderDomain; an e-mail address stays.</summary>
        private string Address(string strRecipient)
        {
            return strRecipient.Contains("@") ? strRecipient : strRecipient + "/TYPE=PLMN@" + ProviderDomain;
        }
    }
}
