// 003 HttpPostDemo, run as a user runs it, against the SMS HTTP gateway stand-in.
using Xunit;

namespace CsTests
{
    public class HttpPostDemoTests
    {
        /// <summary>
        /// Repo.Run starts this program under Mono and types the whole input string on stdin in one
        /// go.
        /// </summary>
        private const string strExe = "003_HttpPostDemo/src/bin/Debug/net48/HttpPostDemo.exe";

        [Fact]
        public void ShippedProviderSendsAndAsksAgainForRecipientWithoutPlus()
        {
            // An empty first line keeps the shipped provider; the recipient without a plus is
            // refused and asked for again, so the prompt appears three times.
            string strOutput = Repo.Run(strExe, "\n31611111111\n+31611111111\n");
            Assert.Contains("Host: 127.0.0.1", strOutput);
            // Splitting on the prompt gives one piece more than there are prompts, hence the
            // Length - 1.
            Assert.Equal(3, strOutput.Split(new[] { "  > " }, System.StringSplitOptions.None).Length - 1);
            Assert.Contains("Recipient: +31611111111", strOutput);
            Assert.Contains("Send, result: 0 (", strOutput);
            Assert.Matches("Response from provider: id: \\d+", strOutput);
        }

        [Fact]
        public void TypedProviderUsesTextTemplateAndMatchesPatterns()
        {
            // Placeholders the program is expected to replace with recipient, text and sender.
            string strTemplate = "/sms?to=%MESSAGERECIPIENT%&text=%MESSAGEDATA%&from=%MESSAGESENDER%";
            // After host, port and text template come two further templates, then ERR and id:, and
            // last the recipient; the second run leaves the two templates empty and puts OK- where
            // id: was.
            string strOutput = Repo.Run(strExe, "127.0.0.1\n8080\n" + strTemplate + "\n/binary\n/unicode\nERR\nid:\n+31622222222\n");
            Assert.Contains("Send, result: 0 (", strOutput);
            Assert.Matches("Response from provider: id: \\d+", strOutput);

            // The same answer without the success pattern in it counts as a failure.
            strOutput = Repo.Run(strExe, "127.0.0.1\n8080\n" + strTemplate + "\n\n\nERR\nOK-\n+31622222222\n");
            Assert.DoesNotContain("Send, result: 0 (", strOutput);
            Assert.Matches("Response from provider: id: \\d+", strOutput);
        }

        [Fact]
        public void EmptyTextTemplateGivesGatewayErrorAndNonZeroResult()
        {
            // With an empty text template the gateway answers ERR, and the program reports a
            // non-zero result.
            string strOutput = Repo.Run(strExe, "127.0.0.1\n8080\n\n\n\nERR\nid:\n+31622222222\n");
            Assert.Matches("Send, result: [1-9]\\d* \\(", strOutput);
            Assert.Contains("Response from provider: ERR", strOutput);
        }
    }
}
