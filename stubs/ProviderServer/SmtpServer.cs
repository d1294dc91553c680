using System;

namespace ProviderServer
{
    internal static class SmtpServer
    {
        public static void Start(int numPort)
        {
        }
    }
}
