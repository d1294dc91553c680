using System;

namespace ProviderServer
{
    internal static class HttpGateway
    {
        public static void Start(int numPort)
        {
        }
    }
}
