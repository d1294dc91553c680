// Stand-in for the toolkit's installer: records stubs/ as the install root in the registry
// (Mono's registry, which honours MONO_REGISTRY_PATH), where the samples look it up.
using System;
using System.IO;
using Microsoft.Win32;

namespace Install
{
    internal static class Install
    {
        private static void Main()
        {
            // This program runs from stubs/install/bin/, so stubs/ is two folders up.
            string strRoot = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", ".."));
            using (RegistryKey objKey = Registry.LocalMachine.CreateSubKey(@"Software\BradeNor\SMS and MMS Toolkit"))
            {
                objKey.SetValue("InstallRoot", strRoot);
            }
            Console.WriteLine("InstallRoot: " + strRoot);
        }
    }
}
