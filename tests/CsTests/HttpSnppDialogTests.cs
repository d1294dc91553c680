// 001 Demo, SMS via HTTP and paging via SNPP, against the gateway and SNPP stand-ins.
using Demo;
using Xunit;

namespace CsTests
{
    /// <summary>
    /// Each helper fills the dialog's fields, clicks send and returns the result box, while the
    /// response box keeps the server's raw reply.
    /// </summary>
    public class HttpSnppDialogTests
    {
        [Fact]
        public void HttpSendGetsTheGatewayId()
        {
            Ui.Test(new SmsHttpForm(), f =>
            {
                // The HTTP dialog is expected to open on port 8080, where the local gateway used
                // here listens.
                Assert.Equal("8080", f.ctlServerPort.Text);
                Assert.StartsWith("0: ", Http(f, "+31611111111"));
                Assert.Matches("^id: [0-9]+", f.ctlResponse.Text);
            });
        }

        [Fact]
        public void HttpEmptyRecipientGetsTheGatewayError()
        {
            Ui.Test(new SmsHttpForm(), f =>
            {
                // An empty recipient makes the gateway answer ERR and the dialog show a non-zero
                // code.
                Assert.Matches("^[1-9][0-9]*: ", Http(f, ""));
                Assert.StartsWith("ERR", f.ctlResponse.Text);
            });
        }

        [Fact]
        public void PageToAListedServerGets250()
        {
            Ui.Test(new PagerSnppForm(), f =>
            {
                // Server index 4 in the list is expected to reach the local SNPP server, which
                // accepts the page with a 250 reply.
                Assert.StartsWith("0: ", Page(f, 4, "5551234"));
                Assert.StartsWith("250", f.ctlResponse.Text);
            });
        }

        [Fact]
        public void PagerIdWithLettersIsRefused()
        {
            Ui.Test(new PagerSnppForm(), f =>
            {
                // A pager ID with letters draws a 550 reply and a non-zero code.
                Assert.Matches("^[1-9][0-9]*: ", Page(f, 1, "55abc"));
                Assert.StartsWith("550", f.ctlResponse.Text);
            });
        }

        private static string Http(SmsHttpForm f, string strRecipient)
        {
            // Server and text are fixed, so only the recipient decides the outcome.
            Ui.Invoke(() => { f.ctlServer.Text = "127.0.0.1"; f.ctlRecipient.Text = strRecipient; f.ctlMSG.Text = "Hello"; });
            Ui.Click(f.ctlSendMessage);
            return f.ctlResult.Text;
        }

        private static string Page(PagerSnppForm f, int numServer, string strPagerID)
        {
            Ui.Invoke(() => { f.ctlServer.SelectedIndex = numServer; f.ctlPagerID.Text = strPagerID; f.ctlMessage.Text = "Call the office"; });
            Ui.Click(f.ctlSendMessage);
            return f.ctlResult.Text;
        }
    }
}
