// 001 Demo, SMS via dial-up: UCP and TAP sends to the stand-in SMSC and the provider file.
using System;
using System.IO;
using Demo;
using Xunit;

namespace CsTests
{
    public class DialupDialogTests
    {
        [Fact]
        public void UcpAndTapSendsShowTheSmscAnswer()
        {
            Ui.Test(new SmsDialupForm(), f =>
            {
                Assert.Equal("Standard Modem", f.ctlDevices.SelectedItem);
                Assert.Equal("0: Success", Send(f, 0, "0612345678"));
                Assert.Contains("/R/51/A//0612345678:", f.ctlLastResponse.Text);
                // Protocol index 1 reads back as TAP in the provider-file case below.
                Assert.Equal("0: Success", Send(f, 1, "0612345678"));
                Assert.Contains("211 ", f.ctlLastResponse.Text);
            });
        }

        [Fact]
        public void RecipientWithLettersGetsTheNack()
        {
            Ui.Test(new SmsDialupForm(), f =>
            {
                // Only a nonzero leading code is required, so the exact error number is left open.
                // The UCP answer must be a negative ack (N) for operation 51.
                Assert.Matches("^[1-9][0-9]*: ", Send(f, 0, "06abc"));
                Assert.Contains("/R/51/N/06/", f.ctlLastResponse.Text);
                Assert.Matches("^[1-9][0-9]*: ", Send(f, 1, "06abc"));
                Assert.Contains("511 ", f.ctlLastResponse.Text);
                Assert.Contains("<NAK>", f.ctlLastResponse.Text);
            });
        }

        [Fact]
        public void SavedProviderFileLoadsBack()
        {
            // A GUID name in the temp folder keeps separate runs from sharing a file.
            string strFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".dial");
            Ui.Test(new SmsDialupForm(), f =>
            {
                // These values differ from the blanks and first indexes set before loading, so
                // what reads back can only come from the file. Speed index 4 reads back as 9600.
                Ui.Invoke(() => { f.ctlProviderDialString.Text = "0201234567"; f.ctlProviderPassword.Text = "pw"; f.ctlProviderProtocol.SelectedIndex = 1; f.ctlDeviceSpeed.SelectedIndex = 4; });
                Ui.ChooseFile(() => f.ctlSaveProviderConfig.PerformClick(), strFile);
                Assert.Equal("0: Success", f.ctlResult.Text);
                Ui.Invoke(() => { f.ctlProviderDialString.Text = f.ctlProviderPassword.Text = ""; f.ctlProviderProtocol.SelectedIndex = f.ctlDeviceSpeed.SelectedIndex = 0; });
                Ui.ChooseFile(() => f.ctlLoadProviderConfig.PerformClick(), strFile);
                Assert.Equal(new[] { "0: Success", "0201234567", "pw", "TAP", "9600" },
                    new[] { f.ctlResult.Text, f.ctlProviderDialString.Text, f.ctlProviderPassword.Text, f.ctlProviderProtocol.Text, f.ctlDeviceSpeed.Text });
            });
            File.Delete(strFile);
        }

        [Fact]
        public void TypedDeviceWithoutSpeedSendsAndSaves()
        {
            string strFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".dial");
            try
            {
                Ui.Test(new SmsDialupForm(), f =>
                {
                    // Index -1 clears both selections, so the device is only typed text and no
                    // speed is chosen.
                    Ui.Invoke(() => { f.ctlDevices.SelectedIndex = f.ctlDeviceSpeed.SelectedIndex = -1; f.ctlDevices.Text = "COM9"; });
                    Assert.Equal("0: Success", Send(f, 0, "0612345678"));
                    // Sending on a typed device name is expected to create stubs/Devices/COM9. The
                    // finally block removes that folder even when an assertion fails.
                    Assert.True(Directory.Exists(Repo.PathOf("stubs/Devices/COM9")));
                    Ui.ChooseFile(() => f.ctlSaveProviderConfig.PerformClick(), strFile);
                    Assert.Equal("0: Success", f.ctlResult.Text);
                });
            }
            finally
            {
                File.Delete(strFile);
                if (Directory.Exists(Repo.PathOf("stubs/Devices/COM9")))
                    Directory.Delete(Repo.PathOf("stubs/Devices/COM9"), true);
            }
        }

        /// <summary>
        /// The protocol and recipient are set on the UI thread, then Send is clicked. The result
        /// text, such as "0: Success", is returned for the caller to check.
        /// </summary>
        private static string Send(SmsDialupForm f, int numProtocol, string strRecipient)
        {
            Ui.Invoke(() => { f.ctlProviderProtocol.SelectedIndex = numProtocol; f.ctlMessageRecipient.Text = strRecipient; });
            Ui.Click(f.ctlSend);
            return f.ctlResult.Text;
        }
    }
}
