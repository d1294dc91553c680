// Stand-in for the providers' HTTP servers: the SMS HTTP gateway, the MMSC's MM7 (/mm7) and MM1 (/mms)
// endpoints, and the WAP gateway (an HTTP proxy: a request may name an absolute URI). Minimal HTTP/1.1.
using System;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web;

namespace ProviderServer
{
    internal static class HttpGateway
    {
        private static int numLastId;

        public static void Start(int numPort)
        {
            TcpServer.Listen(numPort, Serve);
        }

        /// <summary>Reads one request (request line, headers, a Content-Length body), answers it and closes.</summary>
        private static void Serve(NetworkStream objNetwork)
        {
            BufferedStream objStream = new BufferedStream(objNetwork);
            string[] arrRequest = ReadLine(objStream).Split(' ');
            int numLength = 0;
            string strLine;
            while ((strLine = ReadLine(objStream)) != "")
            {
                if (strLine.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase))
                    numLength = int.Parse(strLine.Substring(15).Trim());
            }
            // Only a Content-Length body is read; a chunked body, which every HTTP/1.1 server must
            // be able to decode, is not decoded here. A body cut short makes Serve return without
            // sending any answer.
            byte[] arrBody = new byte[numLength];
            for (int numRead = 0; numRead < numLength; )
            {
                int numChunk = objStream.Read(arrBody, numRead, numLength - numRead);
                if (numChunk <= 0)
                    return;
                numRead += numChunk;
            }

            // Routed by path: a proxied request's absolute URI loses its scheme and host.
            string strTarget = arrRequest.Length > 1 ? arrRequest[1] : "/";
            int numScheme = strTarget.IndexOf("://");
            if (numScheme >= 0)
            {
                int numPath = strTarget.IndexOf('/', numScheme + 3);
                strTarget = numPath < 0 ? "/" : strTarget.Substring(numPath);
            }
            int numQuery = strTarget.IndexOf('?');
            string strPath = numQuery < 0 ? strTarget : strTarget.Substring(0, numQuery);
            bool bPost = arrRequest[0] == "POST";
            string strStatus = "200 OK", strType = "text/plain", strAnswer;
            if (bPost && strPath == "/mm7")
            {
                strType = "text/xml; charset=utf-8";
                strAnswer = SubmitMm7(Encoding.UTF8.GetString(arrBody));
            }
            else if (bPost && strPath == "/mms")
            {
                strAnswer = SubmitMm1(Encoding.UTF8.GetString(arrBody));
                if (strAnswer.StartsWith("ERR"))
                    strStatus = "400 Bad Request";
            }
            else
            {
                // Every request that is not a POST to /mm7 or /mms lands here, whatever its method
                // or path. The username and password fields are never checked.
                strAnswer = SendSms(HttpUtility.ParseQueryString(numQuery < 0 ? "" : strTarget.Substring(numQuery + 1)));
            }
            byte[] arrAnswer = Encoding.UTF8.GetBytes(strAnswer);
            // Every answer carries Connection: close and Serve then returns, so the keep-alive
            // that HTTP/1.1 uses by default is never offered.
            Write(objStream, "HTTP/1.1 " + strStatus + "\r\nContent-Type: " + strType + "\r\nContent-Length: " + arrAnswer.Length + "\r\nConnection: close\r\n\r\n");
            objStream.Write(arrAnswer, 0, arrAnswer.Length);
            objStream.Flush();
        }

        /// <summary>The SMS gateway: to and text needed (from, username, password, unicode optional).</summary>
        private static string SendSms(System.Collections.Specialized.NameValueCollection lstFields)
        {
            string strMissing = (string.IsNullOrEmpty(lstFields["to"]) ? " to" : "") + (string.IsNullOrEmpty(lstFields["text"]) ? " text" : "");
            if (strMissing != "")
                return "ERR: missing" + strMissing;
            int numId = Interlocked.Increment(ref numLastId);
            Console.WriteLine("HTTP: SMS " + numId + " to " + lstFields["to"] + (lstFields["unicode"] == "1" ? " (unicode)" : "") + ": " + lstFields["text"]);
            return "id: " + numId;
        }

        /// <summary>MM7: a SubmitRsp in the request's namespace, StatusCode 1000 and a MessageID, or 2002 without a recipient.</summary>
        private static string SubmitMm7(string strRequest)
        {
            string strNamespace = Find(strRequest, "<(?:\\w+:)?SubmitReq[^>]*xmlns(?::\\w+)?=\"([^\"]*)\"");
            string strRecipient = Find(strRequest, "<(?:\\w+:)?Recipients>.*?<(?:\\w+:)?(?:Number|RFC2822Address|ShortCode)[^>]*>\\s*([^<\\s][^<]*)<");
            string strStatus = "<StatusCode>2002</StatusCode><StatusText>Address Error</StatusText></Status>";
            if (strRecipient != "")
            {
                int numId = Interlocked.Increment(ref numLastId);
                Console.WriteLine("MM7: message " + numId + " to " + strRecipient + ": " + Find(strRequest, "<(?:\\w+:)?Subject>([^<]*)<"));
                strStatus = "<StatusCode>1000</StatusCode><StatusText>Success</StatusText></Status><MessageID>" + numId + "</MessageID>";
            }
            return "<?xml version=\"1.0\" encoding=\"utf-8\"?><env:Envelope xmlns:env=\"http://schemas.xmlsoap.org/soap/envelope/\">"
                + "<env:Header><mm7:TransactionID xmlns:mm7=\"" + strNamespace + "\" env:mustUnderstand=\"1\">"
                + Find(strRequest, "<(?:\\w+:)?TransactionID[^>]*>([^<]*)<") + "</mm7:TransactionID></env:Header>"
                + "<env:Body><SubmitRsp xmlns=\"" + strNamespace + "\"><MM7Version>" + Find(strRequest, "<(?:\\w+:)?MM7Version>([^<]*)<")
                + "</MM7Version><Status>" + strStatus + "</SubmitRsp></env:Body></env:Envelope>";
        }

        /// <summary>MM1: the message's To header needed; answers its id.</summary>
        private static string SubmitMm1(string strRequest)
        {
            int numEnd = strRequest.IndexOf("\r\n\r\n");
            string strRecipient = Find(numEnd < 0 ? strRequest : strRequest.Substring(0, numEnd), "^To:[ \\t]*(\\S[^\\r\\n]*)");
            if (strRecipient == "")
                return "ERR: missing recipient";
            int numId = Interlocked.Increment(ref numLastId);
            Console.WriteLine("MM1: message " + numId + " to " + strRecipient + ": " + Find(strRequest, "^Subject:[ \\t]*([^\\r\\n]*)"));
            return "id: " + numId;
        }

        /// <summary>The first group of the pattern's first match, or "".</summary>
        private static string Find(string strText, string strPattern)
        {
            return Regex.Match(strText, strPattern, RegexOptions.Singleline | RegexOptions.Multiline).Groups[1].Value;
        }

        private static string ReadLine(Stream objStream)
        {
            StringBuilder objLine = new StringBuilder();
            int numByte;
            while ((numByte = objStream.ReadByte()) >= 0 && numByte != '\n')
            {
                if (numByte != '\r')
                    objLine.Append((char)numByte);
            }
            return objLine.ToString();
        }

        private static void Write(Stream objStream, string strText)
        {
            byte[] arrText = Encoding.ASCII.GetBytes(strText);
            objStream.Write(arrText, 0, arrText.Length);
            objStream.Flush();
        }
    }
}
