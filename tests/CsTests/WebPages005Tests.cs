// 005 web pages (C# code-behind) over HTTP: each page's send and its error paths; WebChecks also serves 002's pages.
using System.IO;
using System.Linq;
using Xunit;

namespace CsTests
{
    /// <summary>The checks of the send pages that 002 and 005 share (same fields, same flow).</summary>
    public static class WebChecks
    {
        public const string strRecipient = "+31611111111";

        /// <summary>
        /// Success is read from the ctlResult text alone: it has to begin with a zero code and a
        /// colon, as in "0: ...".
        /// </summary>
        public static void Ok(WebPage objPage)
        {
            Assert.StartsWith("0: ", objPage.Value("ctlResult"));
        }

        /// <summary>
        /// The pattern takes any code from 1 upward with no leading zero, so "30: ..." counts as a
        /// failure while "0: ..." and "05: ..." do not.
        /// </summary>
        public static void Fails(WebPage objPage)
        {
            Assert.Matches("^[1-9][0-9]*: ", objPage.Value("ctlResult"));
        }

        /// <summary>Posts ctlSendMessage with the fields given, the later ones winning.</summary>
        public static WebPage Post(WebPage objPage, string[] arrFields, params string[] arrMore)
        {
            // The override pairs come after the base pairs, so a key such as ctlRecipient can
            // appear twice, with the empty override last.
            return objPage.PostBack("ctlSendMessage", arrFields.Concat(arrMore).ToArray());
        }

        /// <summary>A bad PIN or no recipient sends nothing; the listed device sends Unicode after a PIN.</summary>
        public static void Gsm(string strUrl)
        {
            string strSent = Repo.PathOf("stubs/Devices/Standard Modem/sent.txt");
            WebPage objPage = WebPage.Open(strUrl);
            Assert.Equal("Standard Modem", objPage.Value("ctlDevices"));
            string[] arrFields = { "ctlDevices", "Standard Modem", "ctlRecipient", strRecipient, "ctlMSG", "Grüße €" };
            // The sent.txt line count is taken before any post, using 0 when the stub has not
            // written the file yet, so the failing posts can be shown to add no line.
            int numSent = File.Exists(strSent) ? File.ReadAllLines(strSent).Length : 0;
            Fails(Post(objPage, arrFields, "ctlPinCode", "12a4"));
            Fails(Post(objPage, arrFields, "ctlRecipient", ""));
            Assert.Equal(numSent, File.Exists(strSent) ? File.ReadAllLines(strSent).Length : 0);
            // The passing send adds the right PIN and ticks ctlUnicode, both of which the failing
            // posts left out.
            Ok(Post(objPage, arrFields, "ctlPinCode", "1234", "ctlUnicode", "on"));
            // The expected format is read from the library's constants class rather than written
            // as a literal.
            string strFormat = new AXmsCtrl.SmsConstantsClass().asMESSAGEFORMAT_UNICODE.ToString();
            // The last line must hold the running count, recipient, format and text, separated by
            // tabs; with two earlier lines it starts "3\t+31611111111\t".
            Assert.Equal((numSent + 1) + "\t" + strRecipient + "\t" + strFormat + "\tGrüße €", File.ReadAllLines(strSent).Last());
        }

        /// <summary>The gateway's id in Response; without recipient its error.</summary>
        public static void Http(string strUrl)
        {
            string[] arrFields = { "ctlServer", "127.0.0.1", "ctlServerPort", "8080", "ctlRecipient", strRecipient, "ctlMSG", "Hello" };
            WebPage objPage = WebPage.Open(strUrl);
            WebPage objSent = Post(objPage, arrFields);
            Ok(objSent);
            // The response must be exactly "id: " followed by digits, with nothing after them.
            Assert.Matches("^id: [0-9]+$", objSent.Value("ctlResponse"));
            objSent = Post(objPage, arrFields, "ctlRecipient", "");
            Fails(objSent);
            Assert.StartsWith("ERR", objSent.Value("ctlResponse"));
        }

        /// <summary>The default (missing) attachment, a file named by a path outside the site's App_Data and an empty recipient
        /// fail; the send with a file of App_Data named by its name, or with none, passes.</summary>
        public static WebPage Mms(string strUrl, string strSite, bool bFile, params string[] arrFields)
        {
            // This file sits in the site's own App_Data, so the page may find it when given only
            // its file name.
            string strInside = Repo.PathOf(strSite + "/src/App_Data/picture.gif");
            // A random temp folder keeps the outside path unique on each run, and it can be
            // removed whole in the finally block.
            string strOutside = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "outside.gif");
            foreach (string strFile in new[] { strInside, strOutside })
            {
                Directory.CreateDirectory(Path.GetDirectoryName(strFile));
                // Both files get the same bytes, so only their location separates the passing
                // attachment from the failing one.
                File.WriteAllBytes(strFile, new byte[] { 0x47, 0x49, 0x46, 0x38, 0x39, 0x61 });
            }
            try
            {
                WebPage objPage = WebPage.Open(strUrl);
                // The first failing post sends this default path unchanged, since arrFields sets
                // no attachment.
                Assert.Equal(@"C:\Windows\system32\setup.bmp", objPage.Value("ctlAttachment"));
                // The caller's fields come first, followed by the shared recipient, subject and
                // text that every post here needs.
                arrFields = arrFields.Concat(new[] { "ctlRecipient", strRecipient, "ctlSubject", "Hi", "ctlMSG", "Hello" }).ToArray();
                Fails(Post(objPage, arrFields));
                Fails(Post(objPage, arrFields, "ctlAttachment", strOutside));
                Fails(Post(objPage, arrFields, "ctlAttachment", "picture.gif", "ctlRecipient", ""));
                // With bFile false the attachment is sent empty, which covers the case of a send
                // with no file.
                WebPage objSent = Post(objPage, arrFields, "ctlAttachment", bFile ? "picture.gif" : "");
                Ok(objSent);
                return objSent;
            }
            finally
            {
                // Cleanup runs even when an assertion throws; the returned page has already been
                // read, so deleting the files does not affect the caller's checks.
                File.Delete(strInside);
                Directory.Delete(Path.GetDirectoryName(strOutside), true);
            }
        }

        public static void Mm1(string strUrl, string strSite)
        {
            // Mm1 adds a device, an MMSC URL and an APN to the shared attachment checks, and then
            // checks the answer on the page that was sent.
            WebPage objSent = Mms(strUrl, strSite, true, "ctlDevices", "Standard Modem", "ctlServer", "http://127.0.0.1:8080/mms", "ctlAPN", "internet");
            Assert.Matches("^id: [0-9]+$", objSent.Value("ctlResponse"));
        }

        public static void Opens(string strUrl)
        {
            // Only the presence of a form tag is checked; nothing is posted.
            Assert.Contains("<form", WebPage.Open(strUrl).Html);
        }
    }

    /// <summary>
    /// Every test here targets the 005 site served on port 8005.
    /// </summary>
    public class WebPages005Tests
    {
        private const string strBase = "http://127.0.0.1:8005/";
        /// <summary>
        /// The site folder name is used to find that site's App_Data under the repository.
        /// </summary>
        private const string strSite = "005_smspagercsharp";

        [Fact]
        public void GsmSendsUnicodeWithPinAndBadPinOrNoRecipientSendsNothing()
        {
            WebChecks.Gsm(strBase + "SmsGsmForm.aspx");
        }

        [Fact]
        public void HttpShowsGatewayIdAndErrorWithoutRecipient()
        {
            WebChecks.Http(strBase + "SmsHttpForm.aspx");
        }

        [Fact]
        public void DemoAccountStaysOnTheServerAndSends()
        {
            // The file is written under the repository's stubs folder, and its third line is the
            // value that must never reach the browser.
            string strAccountFile = Repo.PathOf("stubs/Utilities/bradenor-labs.txt");
            Directory.CreateDirectory(Path.GetDirectoryName(strAccountFile));
            File.WriteAllText(strAccountFile, "Demo account\ndemo\nkept-on-server\n");
            try
            {
                WebPage objPage = WebPage.Open(strBase + "SmsHttpForm.aspx");
                Assert.DoesNotContain("kept-on-server", objPage.Html);
                // No account fields are posted here, so this success rests on the server side and
                // not on values kept in the form.
                WebChecks.Ok(WebChecks.Post(objPage, new[] { "ctlServer", "127.0.0.1", "ctlRecipient", WebChecks.strRecipient, "ctlMSG", "Hello" }));
                objPage = WebPage.Open(strBase + "SmsSmppForm.aspx");
                Assert.DoesNotContain("kept-on-server", objPage.Html);
                // The SMPP page must also leave its system ID field empty, so that it discloses
                // none of the account.
                Assert.Equal("", objPage.Value("ctlSystemID"));
                WebChecks.Ok(WebChecks.Post(objPage, new[] { "ctlServer", "127.0.0.1", "ctlRecipient", WebChecks.strRecipient, "ctlMessage", "Hello" }));
            }
            finally
            {
                // The whole folder holding the account file is deleted, not just the file.
                Directory.Delete(Path.GetDirectoryName(strAccountFile), true);
            }
        }

        [Fact]
        public void SmppSendsAndRefusesEmptySystemIdOrRecipient()
        {
            string[] arrFields = { "ctlServer", "127.0.0.1", "ctlServerPort", "2775", "ctlSystemID", "demo", "ctlRecipient", WebChecks.strRecipient, "ctlMessage", "Hello" };
            WebPage objPage = WebPage.Open(strBase + "SmsSmppForm.aspx");
            WebChecks.Ok(WebChecks.Post(objPage, arrFields));
            // Each failing post clears exactly one required field and leaves the others valid, so
            // the failure can be traced to that field.
            WebChecks.Fails(WebChecks.Post(objPage, arrFields, "ctlSystemID", ""));
            WebChecks.Fails(WebChecks.Post(objPage, arrFields, "ctlRecipient", ""));
        }

        [Fact]
        public void SnppPagesListedServerThroughHostsAndRefusesEmptyPagerId()
        {
            string[] arrFields = { "ctlServer", "snpp.attws.net", "ctlPagerID", "5551234", "ctlMessage", "Hello" };
            WebPage objPage = WebPage.Open(strBase + "PagerSnppForm.aspx");
            // The page is expected to fill in this port by default, so arrFields leaves it out.
            Assert.Equal("444", objPage.Value("ctlPort"));
            WebPage objSent = WebChecks.Post(objPage, arrFields);
            WebChecks.Ok(objSent);
            Assert.StartsWith("250", objSent.Value("ctlResponse"));
            objSent = WebChecks.Post(objPage, arrFields, "ctlPagerID", "");
            WebChecks.Fails(objSent);
            Assert.StartsWith("550", objSent.Value("ctlResponse"));
        }

        [Fact]
        public void Mm1SendsToMmscAndShowsItsAnswer()
        {
            // The normal send runs first, while the Devices folder is still in place.
            WebChecks.Mm1(strBase + "MmsMm1Form.aspx", strSite);
            string strDevices = Repo.PathOf("stubs/Devices");
            // Moving the folder aside leaves the page with no device list, which is what
            // ctlDevices being null checks.
            Directory.Move(strDevices, strDevices + ".moved");
            try
            {
                WebPage objPage = WebPage.Open(strBase + "MmsMm1Form.aspx");
                Assert.Null(objPage.Value("ctlDevices"));
                // A post without a device must fail, even though the attachment, server and APN
                // are all set.
                WebChecks.Fails(WebChecks.Post(objPage, new[] { "ctlAttachment", "", "ctlServer", "http://127.0.0.1:8080/mms", "ctlAPN", "internet" }));
            }
            finally
            {
                // The folder is moved back in finally so that later tests still find the stub
                // devices.
                Directory.Move(strDevices + ".moved", strDevices);
            }
        }

        [Fact]
        public void Mm4SendsToSmtpServer()
        {
            WebChecks.Mms(strBase + "MmsMm4Form.aspx", strSite, true, "ctlHost", "127.0.0.1", "ctlDomain", "mms.example");
        }

        [Fact]
        public void Mm7SendsToMmscWithoutAttachment()
        {
            // Passing false makes the final send go out without an attachment.
            WebChecks.Mms(strBase + "MmsMm7Form.aspx", strSite, false, "ctlURL", "http://127.0.0.1:8080/mm7");
        }

        [Fact]
        public void WebForm1Opens()
        {
            WebChecks.Opens(strBase + "WebForm1.aspx");
        }
    }
}
