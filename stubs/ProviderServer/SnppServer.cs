using System;

namespace ProviderServer
{
    internal static class SnppServer
    {
        public static void Start(int numPort)
        {
        }
    }
}
