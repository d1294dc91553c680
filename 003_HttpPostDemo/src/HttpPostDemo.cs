/*
 * Sends one text SMS through an HTTP provider from the console. Main creates the protocol, message
 * and constants objects. ReadHttpProvider then fills seven provider settings through ref
 * parameters, either from a provider file found through the registry or from typed answers. Main
 * copies those settings onto the protocol object, reads a recipient with ReadRecipient and sends
 * the message. It finishes by printing the error code, its description and the provider's raw
 * reply.
 */
namespace HttpPostDemo
{
    using Microsoft.Win32;
    using System;
    using System.Threading;

    internal class HttpPostDemo
    {
        [STAThread]
        private static void Main(string[] args)
        {
            AXmsCtrl.SmsProtocolHttp objHttpProtocol = new AXmsCtrl.SmsProtocolHttpClass();
            AXmsCtrl.SmsMessage objMessage = new AXmsCtrl.SmsMessageClass();
            AXmsCtrl.SmsConstants objConstants = new AXmsCtrl.SmsConstantsClass();
            string strProviderHost = "";
            string strURLText = "";
            string strURLBinary = "";
            string strURLUnicode = "";
            string strMatchError = "";
            string strMatchSuccess = "";
            int numProviderPort = 0;
            string strRecipient = "";
            // On the file path the protocol object already holds the loaded values, but on the
            // typed path these locals are the only copy. The assignments below therefore apply the
            // settings in both cases. If loading fails, the locals keep an empty host and port 0.
            ReadHttpProvider(objHttpProtocol, ref strProviderHost, ref numProviderPort, ref strURLText, ref strURLBinary, ref strURLUnicode, ref strMatchError, ref strMatchSuccess);
            objHttpProtocol.ProviderHost = strProviderHost;
            objHttpProtocol.ProviderPort = numProviderPort;
            objHttpProtocol.URLText = strURLText;
            objHttpProtocol.URLBinary = strURLBinary;
            objHttpProtocol.URLUnicode = strURLUnicode;
            objHttpProtocol.ProviderErrorResponse = strMatchError;
            objHttpProtocol.ProviderSuccessResponse = strMatchSuccess;
            strRecipient = ReadRecipient();
            objMessage.Format = objConstants.asMESSAGEFORMAT_TEXT;
            objMessage.Data = "ActiveXperts SMS and Pager Toolkit HTTP-Post test message!";
            objMessage.Sender = "+31612345678";
            objMessage.Recipient = strRecipient;
            Console.WriteLine("Sending...");
            // Send takes a ref object parameter, so the message has to be passed through an
            // object-typed local.
            object arg = objMessage;
            objHttpProtocol.Send(ref arg);
            // LastError is read after Send, and GetErrorDescription turns that same code into
            // text.
            Console.WriteLine("Send, result: " + Convert.ToString(objHttpProtocol.LastError) + " (" + objHttpProtocol.GetErrorDescription(objHttpProtocol.LastError) + ")");
            Console.WriteLine("Response from provider: " + objHttpProtocol.ProviderResponse);
            Console.WriteLine("Ready.");
            // Holds the output on screen for three seconds before the process exits.
            Thread.Sleep(3000);
        }

        private static string ReadRecipient()
        {
            string strInput;
            string strRecipient = "";
            Console.WriteLine("Enter recipient (must start with a '+') : ");
            // Repeats the prompt until an input is accepted; rejected lines are ignored without a
            // message.
            while (strRecipient == "")
            {
                Console.Write("  > ");
                strInput = Console.ReadLine();
                // Needs at least two characters with a leading '+'. For example, "+" alone (length
                // 1) is rejected, while "+3161" is accepted. No digit check follows, so "+abc"
                // also passes.
                if ((strInput.Length > 1) && (strInput[0] == '+'))
                {
                    strRecipient = strInput;
                }
            }
            Console.WriteLine("  Recipient: " + strRecipient + "\r\n");
            return strRecipient;
        }

        private static void ReadHttpProvider(AXmsCtrl.SmsProtocolHttp objHttpProtocol, ref string strProviderHost, ref int numProviderPort, ref string strURLText, ref string strURLBinary, ref string strURLUnicode, ref string strMatchError, ref string strMatchSuccess)
        {
            Console.WriteLine("Enter HTTP Post provider (IP or hostname).\nType <ENTER> to use the free ActiveXperts SMS gateway: ");
            Console.Write("  > ");
            strProviderHost = Console.ReadLine();
            // An empty answer loads a provider file under the install root, and the port then
            // comes from that file instead of being asked.
            if (strProviderHost == "")
            {
                LoadProviderConfigFromFile(objHttpProtocol, GetProvidersDirectory() + @"\Providers\Sms\Http\bradenor.http", ref strProviderHost, ref numProviderPort, ref strURLText, ref strURLBinary, ref strURLUnicode, ref strMatchError, ref strMatchSuccess);
            }
            else
            {
                Console.WriteLine("Enter port: ");
                Console.Write("  > ");
                string strPort = Console.ReadLine();
                // int.Parse throws on empty or non-numeric input, and there is no retry loop here.
                numProviderPort = int.Parse(strPort);
                Console.WriteLine("Enter URL template for text SMS messages: ");
                Console.Write("  > ");
                strURLText = Console.ReadLine();
                Console.WriteLine("Enter URL template for binary SMS messages: ");
                Console.Write("  > ");
                strURLBinary = Console.ReadLine();
                Console.WriteLine("Enter URL template for unicode SMS messages: ");
                Console.Write("  > ");
                strURLUnicode = Console.ReadLine();
                Console.WriteLine("Enter Error pattern: ");
                Console.Write("  > ");
                strMatchError = Console.ReadLine();
                Console.WriteLine("Enter Success pattern: ");
                Console.Write("  > ");
                strMatchSuccess = Console.ReadLine();
            }
            Console.WriteLine("\r\nProvider settings: ");
            Console.WriteLine("  Host: " + strProviderHost);
            Console.WriteLine("  Port: " + numProviderPort);
            Console.WriteLine("  URLText: " + strURLText);
            Console.WriteLine("  URLBinary: " + strURLBinary);
            Console.WriteLine("  URLUnicode: " + strURLUnicode);
            Console.WriteLine("  MatchError: " + strMatchError);
            Console.WriteLine("  MatchSuccess: " + strMatchSuccess);
            Console.WriteLine("");
        }

        private static void LoadProviderConfigFromFile(AXmsCtrl.SmsProtocolHttp objHttpProtocol, string strCfgFile, ref string strProviderHost, ref int numProviderPort, ref string strURLText, ref string strURLBinary, ref string strURLUnicode, ref string strMatchError, ref string strMatchSuccess)
        {
            // Clearing first means that the values read back below come only from this file.
            objHttpProtocol.Clear();
            objHttpProtocol.ProviderLoadConfig(strCfgFile);
            // The ref values are overwritten only when loading reports code 0. Otherwise the
            // caller's values stay as they were, an empty host and port 0 on the path from
            // ReadHttpProvider.
            if (objHttpProtocol.LastError == 0)
            {
                strProviderHost = objHttpProtocol.ProviderHost;
                numProviderPort = objHttpProtocol.ProviderPort;
                strURLText = objHttpProtocol.URLText;
                strURLBinary = objHttpProtocol.URLBinary;
                strURLUnicode = objHttpProtocol.URLUnicode;
                strMatchError = objHttpProtocol.ProviderErrorResponse;
                strMatchSuccess = objHttpProtocol.ProviderSuccessResponse;
            }
        }

        private static string GetProvidersDirectory()
        {
            // Opened read-only, and both the key and its InstallRoot value must exist for the next
            // line to succeed.
            RegistryKey key = Registry.LocalMachine.OpenSubKey(@"Software\BradeNor\SMS and MMS Toolkit", false);
            string strInstallRoot = key.GetValue("InstallRoot").ToString();
            key.Close();
            // Returned as stored; the caller appends a path that begins with a backslash.
            return strInstallRoot;
        }
    }
}
