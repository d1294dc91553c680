// Stand-in for a paging provider's SNPP server: PAGE, MESS, SEND and QUIT, a line printed per page sent.
using System;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;

namespace ProviderServer
{
    internal static class SnppServer
    {
        public static void Start(int numPort)
        {
            TcpServer.Listen(numPort, Serve);
        }

        private static void Serve(NetworkStream objStream)
        {
            StreamReader objReader = new StreamReader(objStream, Encoding.ASCII);
            StreamWriter objWriter = new StreamWriter(objStream, Encoding.ASCII);
            objWriter.NewLine = "\r\n";
            objWriter.AutoFlush = true;
            objWriter.WriteLine("220 SNPP server ready");
            string strPager = null, strMessage = null, strLine;
            while ((strLine = objReader.ReadLine()) != null)
            {
                int numSpace = strLine.IndexOf(' ');
                string strCommand = (numSpace < 0 ? strLine : strLine.Substring(0, numSpace)).ToUpperInvariant();
                string strArgument = numSpace < 0 ? "" : strLine.Substring(numSpace + 1).Trim();
                // RFC 1861 also defines RESE, HELP, DATA, LOGI and more, but here they fall to the
                // default and get 500.
                switch (strCommand)
                {
                    case "PAGE":
                        // A pager ID is digits only.
                        if (Regex.IsMatch(strArgument, "^[0-9]+$"))
                        {
                            strPager = strArgument;
                            objWriter.WriteLine("250 Pager ID Accepted");
                        }
                        else
                        {
                            objWriter.WriteLine("550 Error, Invalid Pager ID");
                        }
                        break;
                    case "MESS":
                        strMessage = strArgument;
                        objWriter.WriteLine("250 Message OK");
                        break;
                    case "SEND":
                        if (strPager == null || string.IsNullOrEmpty(strMessage))
                        {
                            objWriter.WriteLine("503 Error, Pager ID or Message Incomplete");
                            break;
                        }
                        Console.WriteLine("SNPP: page to " + strPager + ": " + strMessage);
                        strPager = strMessage = null;
                        objWriter.WriteLine("250 Message Sent Successfully");
                        break;
                    case "QUIT":
                        objWriter.WriteLine("221 OK, Goodbye");
                        return;
                    default:
                        objWriter.WriteLine("500 Command Not Implemented");
                        break;
                }
            }
        }
    }
}
