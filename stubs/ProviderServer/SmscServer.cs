using System;

namespace ProviderServer
{
    internal static class SmscServer
    {
        public static void Start(int numPort)
        {
        }
    }
}
