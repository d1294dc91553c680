// Stand-in for the toolkit control: the MIME form of an MMS message and its HTTP POST, shared by MM4, MM7 and MM1.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Web;

namespace AXmsCtrl
{
    /// <summary>One MIME part: content type, Content-ID, file name (attachments only) and data.</summary>
    internal sealed class MmsPart
    {
        internal string strType;
        internal string strId;
        internal string strName;
        internal byte[] arrData;
    }

    internal static class MmsMime
    {
        /// <summary>The slides' texts and attachment files as parts, in slide order; null when a file can't be read.</summary>
        internal static List<MmsPart> GetParts(MmsMessageClass objMessage)
        {
            List<MmsPart> lstParts = new List<MmsPart>();
            try
            {
                foreach (MmsSlideClass objSlide in objMessage.lstSlides)
                {
                    foreach (string strText in objSlide.lstTexts)
                        lstParts.Add(new MmsPart { strType = "text/plain; charset=utf-8", strId = "part" + lstParts.Count, arrData = Encoding.UTF8.GetBytes(strText) });
                    foreach (KeyValuePair<string, string> objAttachment in objSlide.lstAttachments)
                    {
                        // The content type given, else the one of the file's extension.
                        lstParts.Add(new MmsPart
                        {
                            strType = objAttachment.Value ?? MimeMapping.GetMimeMapping(objAttachment.Key),
                            strId = "part" + lstParts.Count,
                            strName = Path.GetFileName(objAttachment.Key),
                            arrData = File.ReadAllBytes(objAttachment.Key)
                        });
                    }
                }
                return lstParts;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>The parts as the body of a multipart entity with the boundary given.</summary>
        internal static byte[] Multipart(List<MmsPart> lstParts, string strBoundary)
        {
            MemoryStream objBody = new MemoryStream();
            foreach (MmsPart objPart in lstParts)
            {
                string strHeader = "--" + strBoundary + "\r\nContent-Type: " + objPart.strType
                    + (objPart.strName == null ? "" : "; name=\"" + objPart.strName + "\"\r\nContent-Location: " + objPart.strName)
                    + "\r\nContent-ID: <" + objPart.strId + ">\r\nContent-Transfer-Encoding: binary\r\n\r\n";
                Write(objBody, strHeader);
                objBody.Write(objPart.arrData, 0, objPart.arrData.Length);
                Write(objBody, "\r\n");
            }
            Write(objBody, "--" + strBoundary + "--\r\n");
            return objBody.ToArray();
        }

        /// <summary>A whole message: To, From and Subject headers, then the parts as multipart/related.</summary>
        internal static byte[] Message(MmsMessageClass objMessage, List<MmsPart> lstParts)
        {
            string strBoundary = NewBoundary();
            List<string> lstTo = new List<string>();
            foreach (KeyValuePair<string, int> objRecipient in objMessage.lstRecipients)
                lstTo.Add(objRecipient.Key);
            MemoryStream objBody = new MemoryStream();
            Write(objBody, "To: " + string.Join(", ", lstTo.ToArray()) + "\r\nFrom: " + objMessage.From + "\r\nSubject: " + objMessage.Subject
                + "\r\nMIME-Version: 1.0\r\nContent-Type: " + RelatedType(strBoundary) + "\r\n\r\n");
            byte[] arrParts = Multipart(lstParts, strBoundary);
            objBody.Write(arrParts, 0, arrParts.Length);
            return objBody.ToArray();
        }

        internal static string NewBoundary()
        {
            return "=_mms_" + Guid.NewGuid().ToString("N");
        }

        internal static string RelatedType(string strBoundary)
        {
            return "multipart/related; boundary=\"" + strBoundary + "\"";
        }

        /// <summary>POSTs the body; gives the answer's body and whether it came with a 2xx status. No answer at all throws the WebException.</summary>
        internal static bool Post(string strUrl, string strContentType, byte[] arrBody, IWebProxy objProxy, string strAccount, string strPassword, out string strAnswer)
        {
            using (WebClient objClient = new WebClient())
            {
                objClient.Proxy = objProxy;
                objClient.Headers[HttpRequestHeader.ContentType] = strContentType;
                if (strAccount != "")
                    objClient.Headers[HttpRequestHeader.Authorization] = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(strAccount + ":" + strPassword));
                try
                {
                    strAnswer = Encoding.UTF8.GetString(objClient.UploadData(strUrl, "POST", arrBody));
                    return true;
                }
                catch (WebException objError) when (objError.Response != null)
                {
                    using (StreamReader objReader = new StreamReader(objError.Response.GetResponseStream()))
                        strAnswer = objReader.ReadToEnd();
                    return false;
                }
            }
        }

        private static void Write(MemoryStream objStream, string strText)
        {
            byte[] arrText = Encoding.UTF8.GetBytes(strText);
            objStream.Write(arrText, 0, arrText.Length);
        }
    }
}
