// Stand-in for an MMS provider's MM4 relay: an SMTP server taking any AUTH, a line printed per message accepted.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace ProviderServer
{
    internal static class SmtpServer
    {
        private static int numLastMessage;

        public static void Start(int numPort)
        {
            TcpServer.Listen(numPort, Serve);
        }

        private static void Serve(NetworkStream objStream)
        {
            StreamReader objReader = new StreamReader(objStream, Encoding.UTF8);
            StreamWriter objWriter = new StreamWriter(objStream, new UTF8Encoding(false));
            objWriter.NewLine = "\r\n";
            objWriter.AutoFlush = true;
            objWriter.WriteLine("220 127.0.0.1 ESMTP MM4 relay ready");
            string strFrom = null, strLine;
            List<string> lstTo = new List<string>();
            while ((strLine = objReader.ReadLine()) != null)
            {
                string strCommand = (strLine.Length < 4 ? strLine : strLine.Substring(0, 4)).ToUpperInvariant();
                string strArgument = strLine.Length > 4 ? strLine.Substring(4).Trim() : "";
                switch (strCommand)
                {
                    case "EHLO":
                        objWriter.WriteLine("250-127.0.0.1 Hello " + strArgument);
                        objWriter.WriteLine("250 AUTH PLAIN LOGIN");
                        break;
                    case "HELO":
                        objWriter.WriteLine("250 127.0.0.1 Hello " + strArgument);
                        break;
                    case "AUTH":
                        // Any credentials: PLAIN with or without its initial answer, LOGIN asking user and password.
                        string[] arrAuth = strArgument.Split(' ');
                        if (arrAuth[0].ToUpperInvariant() == "LOGIN")
                        {
                            objWriter.WriteLine("334 VXNlcm5hbWU6");
                            objReader.ReadLine();
                            objWriter.WriteLine("334 UGFzc3dvcmQ6");
                            objReader.ReadLine();
                        }
                        else if (arrAuth[0].ToUpperInvariant() == "PLAIN")
                        {
                            if (arrAuth.Length < 2)
                            {
                                objWriter.WriteLine("334 ");
                                objReader.ReadLine();
                            }
                        }
                        else
                        {
                            objWriter.WriteLine("504 Unrecognized authentication type");
                            break;
                        }
                        objWriter.WriteLine("235 Authentication successful");
                        break;
                    case "MAIL":
                        strFrom = strArgument.Substring(strArgument.IndexOf(':') + 1).Trim();
                        lstTo.Clear();
                        objWriter.WriteLine("250 OK");
                        break;
                    case "RCPT":
                        // A recipient is refused only when it has no @. No mailbox behind the
                        // address is looked up.
                        if (!strArgument.Contains("@"))
                        {
                            objWriter.WriteLine("550 No such recipient");
                            break;
                        }
                        lstTo.Add(strArgument.Substring(strArgument.IndexOf(':') + 1).Trim());
                        objWriter.WriteLine("250 OK");
                        break;
                    case "DATA":
                        if (strFrom == null || lstTo.Count == 0)
                        {
                            objWriter.WriteLine("503 Need MAIL and RCPT first");
                            break;
                        }
                        objWriter.WriteLine("354 End data with <CR><LF>.<CR><LF>");
                        int numBytes = 0;
                        // A line that begins with two dots is counted as it arrived, while RFC
                        // 5321 has the receiver drop the first dot.
                        while ((strLine = objReader.ReadLine()) != null && strLine != ".")
                            numBytes += strLine.Length + 2;
                        int numMessage = Interlocked.Increment(ref numLastMessage);
                        Console.WriteLine("SMTP: message " + numMessage + " from " + strFrom + " to " + string.Join(", ", lstTo.ToArray()) + " (" + numBytes + " bytes)");
                        objWriter.WriteLine("250 OK queued as " + numMessage);
                        strFrom = null;
                        lstTo.Clear();
                        break;
                    case "RSET":
                        strFrom = null;
                        lstTo.Clear();
                        objWriter.WriteLine("250 OK");
                        break;
                    case "NOOP":
                        objWriter.WriteLine("250 OK");
                        break;
                    case "QUIT":
                        objWriter.WriteLine("221 Bye");
                        return;
                    default:
                        objWriter.WriteLine("500 Command not recognized");
                        break;
                }
            }
        }
    }
}
