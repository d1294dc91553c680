// Stand-in for the providers' servers: the accept loop that the SMPP, HTTP, SNPP and SMTP servers share.
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace ProviderServer
{
    internal static class TcpServer
    {
        /// <summary>Listens on 127.0.0.1 and serves each connection on its own thread, closing it afterwards.</summary>
        public static void Listen(int numPort, Action<NetworkStream> objServe)
        {
            TcpListener objListener = new TcpListener(IPAddress.Loopback, numPort);
            objListener.Start();
            Thread objThread = new Thread(() =>
            {
                while (true)
                {
                    TcpClient objClient = objListener.AcceptTcpClient();
                    Thread objSession = new Thread(() =>
                    {
                        try
                        {
                            using (objClient)
                                objServe(objClient.GetStream());
                        }
                        catch (Exception)
                        {
                            // A connection that breaks off ends its own thread only.
                        }
                    });
                    objSession.IsBackground = true;
                    objSession.Start();
                }
            });
            objThread.IsBackground = true;
            objThread.Start();
        }
    }
}
