// 001 Demo, MMS via MM1 (GPRS modem stand-in), MM4 (SMTP stand-in) and MM7 (MMSC stand-in): sends and provider files.
using System;
using System.IO;
using System.Windows.Forms;
using Demo;
using Xunit;

namespace CsTests
{
    /// <summary>
    /// xUnit creates a new instance for each test, so each test gets its own temp folder with an
    /// attachment, removed again in Dispose.
    /// </summary>
    public class MmsDialogTests : IDisposable
    {
        private readonly string strFolder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
        private readonly string strAttachment;

        public MmsDialogTests()
        {
            Directory.CreateDirectory(strFolder);
            // The attachment is a small text file that MM1, MM4 and MM7 all send.
            strAttachment = Path.Combine(strFolder, "note.txt");
            File.WriteAllText(strAttachment, "attached");
        }

        public void Dispose()
        {
            Directory.Delete(strFolder, true);
        }

        [Fact]
        public void Mm1PinConnectAndSendGetTheMmscAnswer()
        {
            Ui.Test(new MmsMm1Form(), f =>
            {
                Assert.Equal("Standard Modem", f.ctlDevices.SelectedItem);
                // With PIN 1234 and APN internet, PIN entry, connecting and sending all succeed,
                // and the response carries the MMSC's id.
                Assert.Equal("0: Success", Mm1(f, "1234", "internet"));
                Assert.Matches("^id: [0-9]+", f.ctlResponse.Text);
            });
        }

        [Fact]
        public void Mm1StopsAtARefusedPinOrMissingApn()
        {
            Ui.Test(new MmsMm1Form(), f =>
            {
                // A two-digit PIN is expected to stop at 20041; with both fields empty the result
                // is 20042 instead.
                Assert.StartsWith("20041: ", Mm1(f, "12", "internet"));
                Assert.StartsWith("20042: ", Mm1(f, "", ""));
            });
        }

        [Fact]
        public void Mm4SavedProviderFileLoadsBack()
        {
            // The saved file sits in the per-test folder, so Dispose removes it.
            string strFile = Path.Combine(strFolder, "saved.mm4");
            Ui.Test(new MmsMm4Form(), f =>
            {
                Mm4Provider(f, "user");
                // ChooseFile clicks without waiting, types the name into the file dialog that
                // opens, and confirms it.
                Ui.ChooseFile(() => f.ctlSaveCfg.PerformClick(), strFile);
                Assert.Equal("0: Success", f.ctlResult.Text);
                // The fields are cleared first so the values after loading can only have come from
                // the file.
                Ui.Invoke(() => { f.ctlHost.Text = f.ctlDomain.Text = f.ctlAccount.Text = ""; f.ctlAuthentication.Checked = false; });
                Ui.ChooseFile(() => f.ctlLoadCfg.PerformClick(), strFile);
                // The password must come back as well, so it is stored in the file.
                Assert.Equal(new[] { "0: Success", "127.0.0.1", "mms.example", "25", "user", "pw" },
                    new[] { f.ctlResult.Text, f.ctlHost.Text, f.ctlDomain.Text, Port(f).Text, f.ctlAccount.Text, f.ctlPassword.Text });
                // Loading the authentication flag also has to enable the account box.
                Assert.True(f.ctlAuthentication.Checked && f.ctlAccount.Enabled);
            });
        }

        [Fact]
        public void Mm4SendsWithAndWithoutAuthentication()
        {
            Ui.Test(new MmsMm4Form(), f =>
            {
                // The first send goes without authentication; the second reuses the recipient,
                // sender and attachment still in the fields, this time with account user.
                Mm4Provider(f, "");
                Ui.Invoke(() => { f.ctlRecipient.Text = "+31611111111"; f.ctlSender.Text = "mms@mms.example"; f.ctlAttachment.Text = strAttachment; });
                Ui.Click(f.ctlSend);
                Assert.Equal("0: Success", f.ctlResult.Text);
                Mm4Provider(f, "user");
                Ui.Click(f.ctlSend);
                Assert.Equal("0: Success", f.ctlResult.Text);
            });
        }

        [Fact]
        public void Mm7SavedProviderFileLoadsBack()
        {
            string strFile = Path.Combine(strFolder, "saved.mm7");
            Ui.Test(new MmsMm7Form(), f =>
            {
                // The three combo indexes are set here and have to read back after loading as the
                // texts asserted below.
                Ui.Invoke(() => { f.ctlURL.Text = "http://127.0.0.1:8080/mm7"; f.ctlUseAuthentication.Checked = true; f.ctlAccount.Text = "vasp"; f.ctlPassword.Text = "pw"; f.ctlScheme.SelectedIndex = 6; f.ctlVersion.SelectedIndex = 10; f.ctlVariation.SelectedIndex = 1; });
                Ui.ChooseFile(() => f.ctlSaveCfg.PerformClick(), strFile);
                Assert.Equal("0: Success", f.ctlResult.Text);
                // Every field is reset to blank or index 0, so the load has to restore all of
                // them.
                Ui.Invoke(() => { f.ctlURL.Text = f.ctlAccount.Text = ""; f.ctlUseAuthentication.Checked = false; f.ctlScheme.SelectedIndex = f.ctlVersion.SelectedIndex = f.ctlVariation.SelectedIndex = 0; });
                Ui.ChooseFile(() => f.ctlLoadCfg.PerformClick(), strFile);
                Assert.Equal(new[] { "0: Success", "http://127.0.0.1:8080/mm7", "vasp", "pw", "REL-6-MM7-1-0", "6.0.0", "Ericsson" },
                    new[] { f.ctlResult.Text, f.ctlURL.Text, f.ctlAccount.Text, f.ctlPassword.Text, f.ctlScheme.Text, f.ctlVersion.Text, f.ctlVariation.Text });
                // SSL is never ticked, so it must still be off after loading.
                Assert.True(f.ctlUseAuthentication.Checked && !f.ctlUseSSL.Checked);
            });
        }

        [Fact]
        public void Mm7SendSucceeds()
        {
            Ui.Test(new MmsMm7Form(), f => Assert.Equal("0: Success", Mm7(f, "+31611111111")));
        }

        [Fact]
        public void Mm7EmptyRecipientIsRefused()
        {
            Ui.Test(new MmsMm7Form(), f => Assert.Matches("^[1-9][0-9]*: ", Mm7(f, "")));
        }

        /// <summary>
        /// Only PIN and APN vary; the server URL points at the local MMSC on port 8080.
        /// </summary>
        private string Mm1(MmsMm1Form f, string strPin, string strAPN)
        {
            Ui.Invoke(() =>
            {
                f.ctlPinCode.Text = strPin;
                f.ctlAPN.Text = strAPN;
                f.ctlServer.Text = "http://127.0.0.1:8080/mms";
                f.ctlRecipient.Text = "+31611111111";
                f.ctlSubject.Text = "Hi";
                f.ctlMSG.Text = "Hello";
                f.ctlAttachment.Text = strAttachment;
            });
            Ui.Click(f.ctlSendMessage);
            return f.ctlResult.Text;
        }

        /// <summary>
        /// Found by name across nested controls; the cast throws if the control is not a TextBox.
        /// </summary>
        private static TextBox Port(MmsMm4Form f)
        {
            return (TextBox)f.Controls.Find("ctlPort", true)[0];
        }

        /// <summary>The SMTP stand-in as provider, with authentication when an account is given.</summary>
        private static void Mm4Provider(MmsMm4Form f, string strAccount)
        {
            Ui.Invoke(() =>
            {
                f.ctlHost.Text = "127.0.0.1";
                f.ctlDomain.Text = "mms.example";
                Port(f).Text = "25";
                // Authentication is ticked only for a non-empty account, with password pw, and
                // otherwise both fields stay empty.
                f.ctlAuthentication.Checked = strAccount != "";
                f.ctlAccount.Text = strAccount;
                f.ctlPassword.Text = strAccount == "" ? "" : "pw";
            });
        }

        private string Mm7(MmsMm7Form f, string strRecipient)
        {
            // Only the recipient varies; an empty one is expected to give a non-zero code.
            Ui.Invoke(() => { f.ctlURL.Text = "http://127.0.0.1:8080/mm7"; f.ctlRecipient.Text = strRecipient; f.ctlSubject.Text = "Hi"; f.ctlAttachment.Text = strAttachment; });
            Ui.Click(f.ctlSend);
            return f.ctlResult.Text;
        }
    }
}
