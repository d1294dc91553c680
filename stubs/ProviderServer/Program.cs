// Stand-in for the providers' servers: an SMSC (SMPP), an SMS HTTP gateway with the MMSC's
// MM7 and MM1 endpoints, an SNPP paging server and an SMTP server (MM4), all on 127.0.0.1.
using System;
using System.Threading;

namespace ProviderServer
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            int numSmpp = 2775, numHttp = 8080, numSnpp = 444, numSmtp = 25;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                int numPort = int.Parse(args[i + 1]);
                switch (args[i])
                {
                    case "--smpp": numSmpp = numPort; break;
                    case "--http": numHttp = numPort; break;
                    case "--snpp": numSnpp = numPort; break;
                    case "--smtp": numSmtp = numPort; break;
                    default:
                        Console.Error.WriteLine("usage: ProviderServer [--smpp PORT] [--http PORT] [--snpp PORT] [--smtp PORT]");
                        return 2;
                }
            }
            SmscServer.Start(numSmpp);
            HttpGateway.Start(numHttp);
            SnppServer.Start(numSnpp);
            SmtpServer.Start(numSmtp);
            Console.WriteLine("Ready: SMPP " + numSmpp + ", HTTP " + numHttp + ", SNPP " + numSnpp + ", SMTP " + numSmtp);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
