// 001 Demo (C# launcher): every button opens its dialog.
using System;
using System.Windows.Forms;
using Demo;
using Xunit;

namespace CsTests
{
    public class DemoLauncherTests
    {
        [Fact]
        public void EveryButtonOpensItsDialog()
        {
            // The launcher is built and shown inside Ui.Invoke, and its Close in the finally block
            // also goes through Ui.Invoke, so it is closed even when a Check fails.
            var objLauncher = Ui.Invoke(() => { var f = new Demo.Demo(); f.Show(); return f; });
            try
            {
                Check<SmsGsmForm>(objLauncher.ctlGsm);
                Check<SmsSmppForm>(objLauncher.ctlSmpp);
                Check<SmsHttpForm>(objLauncher.ctlHttp);
                Check<SmsDialupForm>(objLauncher.ctlDialup);
                Check<MmsMm1Form>(objLauncher.ctlMm1);
                Check<MmsMm4Form>(objLauncher.ctlMm4);
                Check<MmsMm7Form>(objLauncher.ctlMm7);
                Check<PagerSnppForm>(objLauncher.ctlSnpp);
                Check<LicensingForm>(objLauncher.ctlLicensing);
            }
            finally
            {
                Ui.Invoke(() => objLauncher.Close());
            }
        }

        private static void Check<T>(Button objButton) where T : Form
        {
            // Each dialog is closed, and Idle runs, before the next button is tried, so one dialog
            // at a time is open besides the launcher.
            T objDialog = Ui.OpenBy<T>(objButton);
            Ui.Invoke(() => objDialog.Close());
            Ui.Idle();
        }
    }
}
