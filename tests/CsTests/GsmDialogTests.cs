// 001 Demo, SMS via GSM: the stand-in modem through the dialog's own controls and its option dialogs.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Demo;
using Xunit;

namespace CsTests
{
    /// <summary>
    /// Each test opens its dialog through Ui.Test, which shows it modally on the shared UI thread
    /// and closes every form it left open afterwards, so no dialog carries over into the next test.
    /// </summary>
    public class GsmDialogTests
    {
        /// <summary>
        /// Folder of the device listed as "Standard Modem": its sent.txt, SM.txt and ME.txt are
        /// read and written here directly, both to check what the dialog sent and to seed what it
        /// receives.
        /// </summary>
        private static readonly string strModem = Repo.PathOf("stubs/Devices/Standard Modem/");

        [Fact]
        public void ModemIsListedAndPinIsCheckedByIt()
        {
            Ui.Test(new SmsGsmForm(), f =>
            {
                // The dialog is expected to preselect this device, so every send below ends up in
                // the folder held in strModem.
                Assert.Equal("Standard Modem", f.ctlDevices.SelectedItem);
                // GetTempFileName creates a new empty file, so the AT+CPIN check below sees only
                // the traffic of this dialog.
                string strLog = Path.GetTempFileName();
                Ui.Invoke(() => f.ctlLogFile.Text = strLog);
                // A four-digit PIN is expected to give 0 and one with letters a non-zero code;
                // either way the PIN command reaches the device, which is why the log must contain
                // AT+CPIN.
                Assert.StartsWith("0: ", Pin(f, "1234"));
                Assert.Matches("^[1-9][0-9]*: ", Pin(f, "12ab"));
                Assert.Contains("AT+CPIN", File.ReadAllText(strLog));
                File.Delete(strLog);
            });
        }

        [Fact]
        public void SendGivesRowWithReferenceAndStatus()
        {
            Ui.Test(new SmsGsmForm(), f =>
            {
                // Without the delivery report option, status column 3 holds the no-report text;
                // the option is then turned on for the next send.
                Assert.Equal("Completed (no delivery report requested)", Send(f, "+31611111111", "Hello")[3]);
                Options(f, o => o.ctlDeliveryReport.Checked = true);
                string[] arrRow = Send(f, "+31611111111", "Hello again");
                // Column 0 of the new row must equal the reference the device wrote, and plain
                // text is written with format "0".
                Assert.Equal(new[] { arrRow[0], "+31611111111", "0", "Hello again" }, LastSent());
                Assert.Equal("Delivered", arrRow[3]);
                Assert.Equal("0: Success", f.ctlResult.Text);
                // Querying must not add rows: two sends stay two rows, and the newest, at index 0,
                // keeps its Delivered status.
                Ui.Click(f.ctlQuerySent);
                Assert.Equal(2, f.ctlSentMessages.Items.Count);
                Assert.Equal("Delivered", f.ctlSentMessages.Items[0].SubItems[3].Text);
            });
        }

        [Fact]
        public void UnicodeFlashAndMultipartSetTheFormatAndItsLength()
        {
            Ui.Test(new SmsGsmForm(), f =>
            {
                // Controls.Find with true searches all nested controls; indexing [0] throws if no
                // control of that name exists.
                var ctlUnicode = (CheckBox)f.Controls.Find("ctlUnicode", true)[0];
                // 200 characters is more than one plain message takes, as the 20012 result below
                // shows, but the same text goes through once multipart is on.
                string strLong = new string('a', 200);
                Send(f, "+31611111111", "Grüße");
                // Umlauts still give format "0" while Unicode is off.
                Assert.Equal("0", LastSent()[2]);
                Ui.Invoke(() => ctlUnicode.Checked = true);
                Send(f, "+31611111111", "Привет");
                // Skip(2) drops reference and recipient and leaves format and data; with Unicode
                // on, the format is "3" and the Cyrillic text is stored unchanged.
                Assert.Equal(new[] { "3", "Привет" }, LastSent().Skip(2));
                Options(f, o => o.ctlImmediateDisplay.Checked = true);
                Send(f, "+31611111111", "Привет");
                // Immediate display together with Unicode gives "4"; once Unicode is unticked the
                // same option gives "1".
                Assert.Equal("4", LastSent()[2]);
                Ui.Invoke(() => ctlUnicode.Checked = false);
                Send(f, "+31611111111", "Flash");
                Assert.Equal("1", LastSent()[2]);
                // Send returns null because no row was added, and the refusal shows only in the
                // result box.
                Assert.Null(Send(f, "+31611111111", strLong));
                Assert.StartsWith("20012: ", f.ctlResult.Text);
                Options(f, o => o.ctlMultipart.Checked = true);
                Send(f, "+31611111111", strLong);
                // With multipart on, the whole 200-character text is sent as format "2"; ticking
                // Unicode again turns it into "5".
                Assert.Equal(new[] { "2", strLong }, LastSent().Skip(2));
                Ui.Invoke(() => ctlUnicode.Checked = true);
                Send(f, "+31611111111", strLong);
                Assert.Equal("5", LastSent()[2]);
            });
        }

        [Fact]
        public void WapPushRingtoneAndPictureGoAsData()
        {
            // A blank 72 by 28 bitmap in a uniquely named temp file is what the picture dialog
            // loads; it is deleted only after the form has been closed.
            string strPicture = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".bmp");
            using (var objBitmap = new System.Drawing.Bitmap(72, 28))
                objBitmap.Save(strPicture, System.Drawing.Imaging.ImageFormat.Bmp);
            Ui.Test(new SmsGsmForm(), f =>
            {
                // Each data dialog writes hex data into the message box; only its fixed leading
                // characters are checked before that content is sent unchanged.
                Ui.Answer<SmsDataWapForm>(f.ctlWapPush, d => { d.ctlURL.Text = "http://www.example.com/"; d.ctlText.Text = "News"; return d.ctlOK; });
                Assert.StartsWith("0605040B8423F0", f.ctlMessage.Text);
                SendsAsData(f);
                Ui.Answer<SmsDataRingtoneForm>(f.ctlRingTone, d => d.ctlOK);
                Assert.StartsWith("06050415811581", f.ctlMessage.Text);
                SendsAsData(f);
                Ui.Answer<SmsDataPictureForm>(f.ctlPicture, d => { d.ctlFile.Text = strPicture; d.ctlText.Text = "Hi"; return d.ctlOK; });
                Assert.StartsWith("060504158A158A", f.ctlMessage.Text);
                SendsAsData(f);
            });
            File.Delete(strPicture);
        }

        [Fact]
        public void ReceiveListsTheChosenStorageAndEmptiesItWhenAsked()
        {
            // The SIM and phone files are shared by the tests of this class, so the finally block
            // empties them even when an assertion fails.
            try
            {
                // One message per line, sender and text separated by a tab; the second SIM line
                // carries an extra field and is expected to be listed as <DATA> instead of its
                // content.
                File.WriteAllText(strModem + "SM.txt", "+31612345678\tOn the SIM\n+31687654321\t0605041581\tdata\n");
                File.WriteAllText(strModem + "ME.txt", "+31600000001\tIn the phone\n");
                Ui.Test(new SmsGsmForm(), f =>
                {
                    // Storage index 0 reads SM.txt and index 1 reads ME.txt; index 2 is expected
                    // to cover both, giving all three messages.
                    Assert.Equal(new[] { "+31612345678 On the SIM", "+31687654321 <DATA>" }, Receive(f, 0, false));
                    Assert.Equal(new[] { "+31600000001 In the phone" }, Receive(f, 1, false));
                    // A read with delete ticked returns the three messages once and empties both
                    // files, so the next read is empty and the files then hold nothing.
                    Assert.Equal(3, Receive(f, 2, true).Length);
                    Assert.Empty(Receive(f, 2, false));
                    Assert.Equal("", File.ReadAllText(strModem + "SM.txt") + File.ReadAllText(strModem + "ME.txt"));
                });
            }
            finally
            {
                File.WriteAllText(strModem + "SM.txt", "");
                File.WriteAllText(strModem + "ME.txt", "");
            }
        }

        [Fact]
        public void BadRecipientOrDataIsRefused()
        {
            Ui.Test(new SmsGsmForm(), f =>
            {
                // An empty recipient gives 20010; with the UDH option on, a body that is not hex
                // gives 20011; neither of them adds a row.
                Assert.Null(Send(f, "", "Hello"));
                Assert.StartsWith("20010: ", f.ctlResult.Text);
                Options(f, o => o.ctlUDH.Checked = true);
                Assert.Null(Send(f, "+31611111111", "not hex"));
                Assert.StartsWith("20011: ", f.ctlResult.Text);
                Assert.Empty(f.ctlSentMessages.Items);
            });
        }

        [Fact]
        public void TypedDeviceAndSpeedSendReceiveAndQuery()
        {
            try
            {
                Ui.Test(new SmsGsmForm(), f =>
                {
                    // With both selections cleared, the typed COM9 and 14400 are used instead of a
                    // list entry, and this device writes into a folder of its own that the finally
                    // block removes.
                    Ui.Invoke(() => { f.ctlDevices.SelectedIndex = f.ctlDeviceSpeed.SelectedIndex = -1; f.ctlDevices.Text = "COM9"; f.ctlDeviceSpeed.Text = "14400"; });
                    string[] arrRow = Send(f, "+31611111111", "Typed");
                    // The folder is new, so sent.txt holds this one tab-separated line: reference,
                    // recipient, format 0 and text.
                    Assert.Equal(arrRow[0] + "\t+31611111111\t0\tTyped", File.ReadAllText(Repo.PathOf("stubs/Devices/COM9/sent.txt")).Trim());
                    Ui.Click(f.ctlQuerySent);
                    Assert.Equal("0: Success", f.ctlResult.Text);
                    // Receiving from the typed device must still start with "0: " and lists no
                    // messages.
                    Assert.Empty(Receive(f, 0, false));
                });
            }
            finally
            {
                if (Directory.Exists(Repo.PathOf("stubs/Devices/COM9")))
                    Directory.Delete(Repo.PathOf("stubs/Devices/COM9"), true);
            }
        }

        /// <summary>
        /// Answers the PIN dialog with the given code and returns the result the main dialog shows
        /// once that dialog has closed.
        /// </summary>
        private static string Pin(SmsGsmForm f, string strPin)
        {
            Ui.Answer<PincodeForm>(f.ctlPincode, d => { d.ctlPincode.Text = strPin; return d.ctlOK; });
            return f.ctlResult.Text;
        }

        /// <summary>
        /// Options the callback leaves alone keep whatever the dialog shows when it opens; OK
        /// confirms them.
        /// </summary>
        private static void Options(SmsGsmForm f, Action<SendOptionsForm> fnSet)
        {
            Ui.Answer<SendOptionsForm>(f.ctlSendOptions, d => { fnSet(d); return d.ctlOK; });
        }

        /// <summary>Sends (the message box as it is for null) and gives the new row, or null when none was added.</summary>
        private static string[] Send(SmsGsmForm f, string strRecipient, string strMessage)
        {
            // The row count taken before the click shows whether a row was added; the new row is
            // expected at index 0, so that is the one returned.
            int numRows = f.ctlSentMessages.Items.Count;
            // Null keeps the current message box text, so data written there by the data dialogs
            // is sent as it is.
            Ui.Invoke(() => { f.ctlRecipient.Text = strRecipient; f.ctlMessage.Text = strMessage ?? f.ctlMessage.Text; });
            Ui.Click(f.ctlSend);
            return f.ctlSentMessages.Items.Count == numRows ? null : f.ctlSentMessages.Items[0].SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text).ToArray();
        }

        private static void SendsAsData(SmsGsmForm f)
        {
            // Recipient fixed, message left as the data dialog wrote it; the data must then be
            // stored with format "7" and exactly the box text.
            Send(f, "+31611111111", null);
            Assert.Equal("0: Success", f.ctlResult.Text);
            Assert.Equal(new[] { "7", f.ctlMessage.Text }, LastSent().Skip(2));
        }

        /// <summary>The last line of the modem's sent.txt: reference, recipient, format, data.</summary>
        private static string[] LastSent()
        {
            // The file is read anew on each call; Last throws if sent.txt has no lines.
            return File.ReadAllLines(strModem + "sent.txt").Last().Split('\t');
        }

        /// <summary>
        /// Sets storage index and delete flag in the receive options, clicks Receive and returns
        /// each listed message as sender, a space, and column 1.
        /// </summary>
        private static string[] Receive(SmsGsmForm f, int numStorage, bool bDelete)
        {
            Ui.Answer<SmsGsmReceiveOptionsForm>(f.ctlReceiveOptions, d => { d.ctlMessageStorage.SelectedIndex = numStorage; d.ctlDeleteAfterReceive.Checked = bDelete; return d.ctlOK; });
            Ui.Click(f.ctlReceive);
            // Every receive must succeed, so callers compare only the returned rows.
            Assert.StartsWith("0: ", f.ctlResult.Text);
            return f.ctlReceivedMessages.Items.Cast<ListViewItem>().Select(i => i.Text + " " + i.SubItems[1].Text).ToArray();
        }
    }
}
