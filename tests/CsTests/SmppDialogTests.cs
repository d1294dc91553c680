// 001 Demo, SMS via SMPP: provider settings, connect modes, send, status polling and receiving against the SMSC stand-in.
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Demo;
using Xunit;

namespace CsTests
{
    public class SmppDialogTests
    {
        [Fact]
        public void OpensWithShippedProviderAndKeepsAdvancedSettings()
        {
            Ui.Test(new SmsSmppForm(), f =>
            {
                // The dialog opens with the shipped provider loaded, so its server, port and
                // system ID show, and the load itself reports success.
                Assert.Equal(new[] { "127.0.0.1", "2775", "bradenor", "0: Success" }, new[] { f.ctlServer.Text, f.ctlServerPort.Text, f.ctlSystemID.Text, f.ctlResult.Text });
                // Advanced returns what the dialog showed before the callback changed it: the
                // first call sees the defaults, and its OK makes the next call show version index
                // 2 as "v 5.0" along with system type demo.
                Assert.Equal("v 3.4|10000|", Advanced(f, d => { d.ctlInterfaceVersion.SelectedIndex = 2; d.ctlSystemType.Text = "demo"; d.ctlCharacterSet.SelectedIndex = 3; return d.btnOK; }));
                // Cancel discards the typed "dropped", as the call after it shows.
                Assert.Equal("v 5.0|10000|demo", Advanced(f, d => { d.ctlSystemType.Text = "dropped"; return d.btnCancel; }));
                Assert.Equal("v 5.0|10000|demo", Advanced(f, d => d.btnCancel));
                bool bStayedOpen = false;
                // OK with an empty timeout must leave the dialog open; Visible is read right after
                // that click, then Cancel closes it, and the next call shows none of these changes
                // kept.
                Advanced(f, d => { d.ctlInterfaceVersion.SelectedIndex = 0; d.ctlServerTimeout.Text = ""; d.btnOK.PerformClick(); bStayedOpen = d.Visible; return d.btnCancel; });
                Assert.True(bStayedOpen);
                Assert.Equal("v 5.0|10000|demo", Advanced(f, d => d.btnCancel));
            });
        }

        [Fact]
        public void SavedProviderFileLoadsBack()
        {
            // A unique temp file, deleted after the dialog closes.
            string strFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".smpp");
            Ui.Test(new SmsSmppForm(), f =>
            {
                Ui.Invoke(() => f.ctlSystemID.Text = "saved");
                Advanced(f, d => { d.ctlSystemType.Text = "demo"; return d.btnOK; });
                Ui.ChooseFile(() => f.ctlSaveProviderConfig.PerformClick(), strFile);
                Assert.Equal("0: Success", f.ctlResult.Text);
                // The file is written as key=value lines, one of them SystemID=saved.
                Assert.Contains("SystemID=saved", File.ReadAllLines(strFile));
                // Server, system ID and system type are changed before loading, so the asserted
                // values must have come from the file.
                Ui.Invoke(() => { f.ctlSystemID.Text = "other"; f.ctlServer.Text = "elsewhere"; });
                Advanced(f, d => { d.ctlSystemType.Text = "other"; return d.btnOK; });
                Ui.ChooseFile(() => f.ctlLoadProviderConfig.PerformClick(), strFile);
                Assert.Equal(new[] { "0: Success", "127.0.0.1", "saved" }, new[] { f.ctlResult.Text, f.ctlServer.Text, f.ctlSystemID.Text });
                Assert.EndsWith("|demo", Advanced(f, d => d.btnCancel));
            });
            File.Delete(strFile);
        }

        [Fact]
        public void EachModeEnablesItsControlsUntilDisconnect()
        {
            Ui.Test(new SmsSmppForm(), f =>
            {
                // In each of modes 0 to 2, Connect turns itself off and Disconnect on; Send is off
                // only in mode 2 and the received list only in mode 1, and Disconnect turns all of
                // them back.
                for (int numMode = 0; numMode < 3; numMode++)
                {
                    Connect(f, numMode);
                    Assert.Equal("0: Success", f.ctlResult.Text);
                    Assert.Equal(new[] { false, true, numMode != 2, numMode != 1 },
                        new[] { f.ctlConnect.Enabled, f.ctlDisconnect.Enabled, f.ctlSend.Enabled, f.ctlReceivedMessages.Enabled });
                    Ui.Click(f.ctlDisconnect);
                    Assert.Equal("0: Success", f.ctlResult.Text);
                    Assert.Equal(new[] { true, false, false, false },
                        new[] { f.ctlConnect.Enabled, f.ctlDisconnect.Enabled, f.ctlSend.Enabled, f.ctlReceivedMessages.Enabled });
                }
            });
        }

        [Fact]
        public void SentMessageIsPolledToDeliveredAndReceived()
        {
            Ui.Test(new SmsSmppForm(), f =>
            {
                Connect(f, 0);
                // The delivery report is turned on so that the status column can reach Delivered.
                Ui.Answer<SendOptionsForm>(f.ctlSendOptions, d => { d.ctlDeliveryReport.Checked = true; return d.ctlOK; });
                // A GUID makes the text unique, so the received list cannot match a message left
                // over from another test.
                string strText = "Hello " + Guid.NewGuid().ToString("N");
                Send(f, strText);
                Assert.Equal("0: Success", f.ctlResult.Text);
                // The row is taken once; the dialog's timer updates its subitems in place, so
                // column 3 must reach Delivered and column 2 must move off n/a.
                ListViewItem objRow = f.ctlSentMessages.Items[0];
                Assert.NotEqual("", objRow.Text);
                Until(() => objRow.SubItems[3].Text == "Delivered" && objRow.SubItems[2].Text != "n/a");
                // The sent text is expected to come back in the received list.
                Until(() => Received(f).Contains(strText));
                Ui.Click(f.ctlDisconnect);
            });
        }

        [Fact]
        public void UnicodeAndMultipartArriveAsSent()
        {
            Ui.Test(new SmsSmppForm(), f =>
            {
                var ctlUnicode = (CheckBox)f.Controls.Find("ctlUnicode", true)[0];
                // Forty pieces such as "7-1a2 ": ten of six characters and thirty of seven, 270 in
                // all, too long for one message, with unique fragments.
                string strLong = string.Concat(Enumerable.Range(0, 40).Select(i => i + "-" + Guid.NewGuid().ToString("N").Substring(0, 3) + " "));
                // The short Unicode text takes the first 8 characters of strLong; the long one
                // adds twenty " Жук", 80 characters more.
                string strUnicode = "Привет, мир " + strLong.Substring(0, 8), strLongUnicode = strUnicode + string.Concat(Enumerable.Repeat(" Жук", 20));
                Connect(f, 0);
                Send(f, strLong);
                // Without multipart the 270-character text is refused with 20012.
                Assert.StartsWith("20012: ", f.ctlResult.Text);
                Ui.Invoke(() => ctlUnicode.Checked = true);
                Send(f, strUnicode);
                Assert.Equal("0: Success", f.ctlResult.Text);
                Ui.Answer<SendOptionsForm>(f.ctlSendOptions, d => { d.ctlMultipart.Checked = true; return d.ctlOK; });
                Send(f, strLongUnicode);
                Assert.Equal("0: Success", f.ctlResult.Text);
                Ui.Invoke(() => ctlUnicode.Checked = false);
                Send(f, strLong);
                Assert.Equal("0: Success", f.ctlResult.Text);
                // The short Unicode text must be the first received row; the multipart parts are
                // expected to follow as consecutive rows, so with the line breaks removed the list
                // must end in the long Unicode text followed by the long plain one.
                Until(() => Received(f).StartsWith(strUnicode + "\n") && Received(f).Replace("\n", "").EndsWith(strLongUnicode + strLong));
                Ui.Click(f.ctlDisconnect);
            });
        }

        [Fact]
        public void EmptySystemIdOrPortIsRefused()
        {
            Ui.Test(new SmsSmppForm(), f =>
            {
                // An empty system ID and then an empty port must both be refused, and the dialog
                // has to stay disconnected, with Connect on and Send off.
                Ui.Invoke(() => f.ctlSystemID.Text = "");
                Connect(f, 0);
                Assert.Matches("^[1-9][0-9]*: ", f.ctlResult.Text);
                Assert.True(f.ctlConnect.Enabled && !f.ctlSend.Enabled);
                Ui.Invoke(() => { f.ctlSystemID.Text = "demo"; f.ctlServerPort.Text = ""; });
                Connect(f, 0);
                Assert.Matches("^[1-9][0-9]*: ", f.ctlResult.Text);
                Assert.True(f.ctlConnect.Enabled && !f.ctlSend.Enabled);
            });
        }

        /// <summary>Answers the advanced dialog; gives what it showed: version, timeout and system type.</summary>
        private static string Advanced(SmsSmppForm f, Func<SmsSmppAdvancedForm, Button> fnAnswer)
        {
            // strShown is set inside the callback on the UI thread; Ui.Answer returns only after
            // the dialog's work ends or 10 s pass, so it is read afterwards.
            string strShown = null;
            Ui.Answer<SmsSmppAdvancedForm>(f.ctlAdvancedProviderSettings, d =>
            {
                // Read before fnAnswer runs, so changes the callback makes are not in the returned
                // text.
                strShown = d.ctlInterfaceVersion.Text + "|" + d.ctlServerTimeout.Text + "|" + d.ctlSystemType.Text;
                return fnAnswer(d);
            });
            return strShown;
        }

        private static void Connect(SmsSmppForm f, int numMode)
        {
            // The mode is selected before the click so that Connect uses it.
            Ui.Invoke(() => f.ctlSystemMode.SelectedIndex = numMode);
            Ui.Click(f.ctlConnect);
        }

        private static void Send(SmsSmppForm f, string strText)
        {
            // The recipient is fixed, so only the text varies between sends.
            Ui.Invoke(() => { f.ctlMessageRecipient.Text = "+31611111111"; f.ctlMessage.Text = strText; });
            Ui.Click(f.ctlSend);
        }

        /// <summary>The texts in the Received list, a line each.</summary>
        private static string Received(SmsSmppForm f)
        {
            // Column 2 of each received row, read on the UI thread through Invoke because the
            // timer changes the list there.
            return Ui.Invoke(() => string.Join("\n", f.ctlReceivedMessages.Items.Cast<ListViewItem>().Select(i => i.SubItems[2].Text)));
        }

        /// <summary>Waits for the dialog's timer (2 s) to bring the condition about.</summary>
        private static void Until(Func<bool> fnCondition)
        {
            // Up to 50 checks 200 ms apart, about 10 s, covering several timer ticks; the final
            // assert reports the condition if it never came true.
            for (int i = 0; i < 50 && !Ui.Invoke(fnCondition); i++)
                Thread.Sleep(200);
            Assert.True(Ui.Invoke(fnCondition));
        }
    }
}
