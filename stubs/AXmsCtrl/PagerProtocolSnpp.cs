// Stand-in for the toolkit control: PagerProtocolSnpp, a page sent over SNPP (TCP).
using System;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace AXmsCtrl
{
    public class PagerProtocolSnppClass : Toolkit, PagerProtocolSnpp
    {
        public string Server { get; set; }
        public int ServerPort { get; set; }
        public int ServerTimeout { get; set; }
        public string ProviderResponse { get; internal set; }

        public PagerProtocolSnppClass()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            Server = "";
            ServerPort = 0;
            ServerTimeout = 0;
            ProviderResponse = "";
        }

        /// <summary>PAGE, MESS and SEND after the greeting, then QUIT; the first answer that isn't 2xx refuses the page.</summary>
        public void Send(ref object objMessage)
        {
            ProviderResponse = "";
            TcpClient objClient = new TcpClient();
            try
            {
                PagerMessageClass objPage = (PagerMessageClass)objMessage;
                objClient.ReceiveTimeout = ServerTimeout;
                objClient.SendTimeout = ServerTimeout;
                try
                {
                    Log("Connecting to " + Server + ":" + ServerPort);
                    objClient.Connect(ResolveHost(Server), ServerPort);
                }
                catch (Exception objError)
                {
                    Log("Failed: " + objError.Message);
                    numLastError = E_CONNECT;
                    return;
                }
                StreamReader objReader = new StreamReader(objClient.GetStream(), Encoding.ASCII);
                StreamWriter objWriter = new StreamWriter(objClient.GetStream(), Encoding.ASCII);
                objWriter.NewLine = "\r\n";
                objWriter.AutoFlush = true;
                numLastError = E_OK;
                // The greeting, then a command for each answer.
                foreach (string strCommand in new string[] { null, "PAGE " + objPage.Recipient, "MESS " + objPage.Data, "SEND" })
                {
                    if (strCommand != null)
                    {
                        Log("> " + strCommand);
                        objWriter.WriteLine(strCommand);
                    }
                    ProviderResponse = objReader.ReadLine() ?? "";
                    Log("< " + ProviderResponse);
                    if (!ProviderResponse.StartsWith("2"))
                    {
                        numLastError = E_REFUSED;
                        break;
                    }
                }
                // QUIT's answer is logged only: ProviderResponse keeps the page's answer.
                Log("> QUIT");
                objWriter.WriteLine("QUIT");
                Log("< " + objReader.ReadLine());
            }
            catch (IOException objError)
            {
                Log("Failed: " + objError.Message);
                if (numLastError == E_OK)
                    numLastError = E_TIMEOUT;
            }
            catch (Exception objError)
            {
                Log("Failed: " + objError.Message);
                numLastError = E_PROTOCOL;
            }
            finally
            {
                objClient.Close();
            }
        }
    }
}
