// 001 Demo, the ringtone and picture dialogs: input they can't read keeps them open with a message.
using System;
using System.IO;
using System.Windows.Forms;
using Demo;
using Xunit;

namespace CsTests
{
    public class DataDialogTests
    {
        [Fact]
        public void UnreadableRingtoneOrPictureKeepsTheDialogOpen()
        {
            string strNotPicture = Path.GetTempFileName();
            File.WriteAllText(strNotPicture, "not a picture");
            Ui.Test(new SmsGsmForm(), f =>
            {
                // The message text is kept so the last assertion can show that the refused inputs
                // and both cancels left it unchanged.
                string strMessage = f.ctlMessage.Text;
                var objRingtone = Ui.OpenBy<SmsDataRingtoneForm>(f.ctlRingTone);
                // Each bad RTTTL string must be named in the error text: one with no name and
                // defaults sections, one with the unknown note x9, and one with the unknown
                // default z=3.
                Assert.Contains("name:defaults:notes", Refused(objRingtone, () => objRingtone.ctlRTTTL.Text = "c,e,g", objRingtone.ctlOK, objRingtone.ctlError));
                Assert.Contains("x9", Refused(objRingtone, () => objRingtone.ctlRTTTL.Text = "Test:d=4,o=5,b=120:c,x9", objRingtone.ctlOK, objRingtone.ctlError));
                Assert.Contains("z=3", Refused(objRingtone, () => objRingtone.ctlRTTTL.Text = "Test:z=3:c", objRingtone.ctlOK, objRingtone.ctlError));
                Ui.Click(objRingtone.ctlCancel);
                var objPicture = Ui.OpenBy<SmsDataPictureForm>(f.ctlPicture);
                // Two picture cases get the same message: the temp name with .missing appended,
                // which is not the file just written, and a file that exists but holds plain text.
                Assert.StartsWith("Cannot read the picture", Refused(objPicture, () => objPicture.ctlFile.Text = strNotPicture + ".missing", objPicture.ctlOK, objPicture.ctlError));
                Assert.StartsWith("Cannot read the picture", Refused(objPicture, () => objPicture.ctlFile.Text = strNotPicture, objPicture.ctlOK, objPicture.ctlError));
                Ui.Click(objPicture.ctlCancel);
                Ui.Idle();
                Assert.Equal(strMessage, f.ctlMessage.Text);
            });
            File.Delete(strNotPicture);
        }

        /// <summary>Types the input, clicks OK and gives the message shown; the dialog must stay open.</summary>
        private static string Refused(Form objDialog, Action fnType, Button objOK, Label ctlError)
        {
            // The input is set through Ui.Invoke, like the other control changes in these tests,
            // and Idle runs before Visible and the error text are read.
            Ui.Invoke(fnType);
            Ui.Click(objOK);
            Ui.Idle();
            // The dialog still being visible after OK is what makes the input count as refused, so
            // a dialog that closed on bad input fails here.
            Assert.True(objDialog.Visible);
            return ctlError.Text;
        }
    }
}
