// 001 Demo, Licensing: activation through the licence stand-in.
using Demo;
using Xunit;

namespace CsTests
{
    public class LicensingDialogTests
    {
        [Fact]
        public void ActivateShowsTheRefusal()
        {
            Ui.Test(new LicensingForm(), f =>
            {
                Ui.Invoke(() => f.ctlRegistrationKey.Text = "ABCD-1234-EFGH");
                Ui.Click(f.ctlActivate);
                // Activation with this key is expected to fail: a non-zero code, a colon, a space
                // and then a message that does not start with a space.
                Assert.Matches("^[1-9][0-9]*: [^ ]", f.ctlResult.Text);
            });
        }
    }
}
