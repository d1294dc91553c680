// Test helpers: the repo's paths, console programs run as a user runs them, web pages driven as
// a browser drives them, and one UI thread on which the dialogs run.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web;
using System.Windows.Forms;

namespace CsTests
{
    public static class Repo
    {
        public static readonly string Root = FindRoot();

        private static string FindRoot()
        {
            string strDir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(strDir, "SmsToolkitSamples.slnx")))
                strDir = Path.GetDirectoryName(strDir.TrimEnd('/'));
            return strDir;
        }

        public static string PathOf(string strRelative)
        {
            return Path.Combine(Root, strRelative);
        }

        /// <summary>Runs a program under Mono with its input typed on stdin; returns what it printed.</summary>
        public static string Run(string strExe, string strInput)
        {
            var objInfo = new ProcessStartInfo("mono", "\"" + PathOf(strExe) + "\"")
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
            };
            objInfo.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process objProcess = Process.Start(objInfo))
            {
                objProcess.StandardInput.Write(strInput);
                objProcess.StandardInput.Close();
                var objError = objProcess.StandardError.ReadToEndAsync();
                string strOutput = objProcess.StandardOutput.ReadToEnd();
                if (!objProcess.WaitForExit(60000))
                    objProcess.Kill();
                return strOutput + objError.Result;
            }
        }
    }

    /// <summary>An SMSC whose link drops after one message: it answers the bind and the submit_sm, then closes.</summary>
    public static class DroppingSmsc
    {
        /// <summary>Starts it for one connection; gives its port.</summary>
        public static int Start()
        {
            var objListener = new TcpListener(IPAddress.Loopback, 0);
            objListener.Start();
            new Thread(() =>
            {
                using (TcpClient objClient = objListener.AcceptTcpClient())
                {
                    NetworkStream objStream = objClient.GetStream();
                    foreach (string strBody in new[] { "SMSC", "1" })
                    {
                        AXmsCtrl.SmppPdu objPdu = AXmsCtrl.SmppPdu.Read(objStream);
                        var objResponse = new AXmsCtrl.SmppPdu(objPdu.numCommand | AXmsCtrl.SmppPdu.RESP, AXmsCtrl.SmppPdu.ESME_ROK, objPdu.numSequence);
                        objResponse.AddString(strBody);
                        objResponse.Write(objStream);
                    }
                }
                objListener.Stop();
            }) { IsBackground = true }.Start();
            return ((IPEndPoint)objListener.LocalEndpoint).Port;
        }
    }

    /// <summary>A page as a browser holds it: GET it, fill fields, post it back with its state.</summary>
    public class WebPage
    {
        public string Url;
        public string Html;

        public static WebPage Open(string strUrl)
        {
            using (var objClient = new WebClient())
                return new WebPage { Url = strUrl, Html = objClient.DownloadString(strUrl) };
        }

        /// <summary>Posts the form back: every field as the page holds it, the changes given, and the button.</summary>
        public WebPage PostBack(string strButton, params string[] arrChanges)
        {
            var mapFields = Fields();
            for (int i = 0; i + 1 < arrChanges.Length; i += 2)
            {
                if (arrChanges[i + 1] == null)
                    mapFields.Remove(arrChanges[i]);
                else
                    mapFields[arrChanges[i]] = arrChanges[i + 1];
            }
            mapFields[strButton] = "Send";
            string strBody = string.Join("&", mapFields.Select(p => HttpUtility.UrlEncode(p.Key) + "=" + HttpUtility.UrlEncode(p.Value)));
            using (var objClient = new WebClient())
            {
                objClient.Headers[HttpRequestHeader.ContentType] = "application/x-www-form-urlencoded";
                return new WebPage { Url = Url, Html = objClient.UploadString(Url, strBody) };
            }
        }

        /// <summary>The value of a text box or text area by its name.</summary>
        public string Value(string strName)
        {
            string strValue;
            return Fields().TryGetValue(strName, out strValue) ? strValue : null;
        }

        private Dictionary<string, string> Fields()
        {
            var mapFields = new Dictionary<string, string>();
            foreach (Match objInput in Regex.Matches(Html, "<input[^>]*>", RegexOptions.IgnoreCase))
            {
                string strName = Attribute(objInput.Value, "name"), strType = Attribute(objInput.Value, "type") ?? "text";
                if (strName == null || strType == "submit" || (strType == "checkbox" && !objInput.Value.Contains("checked")))
                    continue;
                mapFields[strName] = HttpUtility.HtmlDecode(Attribute(objInput.Value, "value") ?? (strType == "checkbox" ? "on" : ""));
            }
            foreach (Match objArea in Regex.Matches(Html, "<textarea([^>]*)>(.*?)</textarea>", RegexOptions.Singleline | RegexOptions.IgnoreCase))
                mapFields[Attribute(objArea.Groups[1].Value, "name")] = HttpUtility.HtmlDecode(objArea.Groups[2].Value.TrimStart('\r', '\n'));
            foreach (Match objSelect in Regex.Matches(Html, "<select([^>]*)>(.*?)</select>", RegexOptions.Singleline | RegexOptions.IgnoreCase))
            {
                Match objOption = Regex.Match(objSelect.Groups[2].Value, "<option[^>]*selected[^>]*>");
                if (!objOption.Success)
                    objOption = Regex.Match(objSelect.Groups[2].Value, "<option[^>]*>");
                if (objOption.Success)
                    mapFields[Attribute(objSelect.Groups[1].Value, "name")] = HttpUtility.HtmlDecode(Attribute(objOption.Value, "value"));
            }
            return mapFields;
        }

        private static string Attribute(string strTag, string strName)
        {
            Match objMatch = Regex.Match(strTag, "\\s" + strName + "=\"([^\"]*)\"", RegexOptions.IgnoreCase);
            return objMatch.Success ? objMatch.Groups[1].Value : null;
        }
    }

    /// <summary>One UI thread for all dialogs, as a desktop program has; tests reach it through Invoke.</summary>
    public static class Ui
    {
        private static Form objHost;

        static Ui()
        {
            // The UI thread touches no static of this class, whose initialisation waits for it.
            var objReady = new ManualResetEvent(false);
            Form objForm = null;
            var objThread = new Thread(() =>
            {
                try
                {
                    objForm = new Form { ShowInTaskbar = false, Opacity = 0 };
                    objForm.Load += (s, e) => objReady.Set();
                    Application.Run(objForm);
                }
                finally
                {
                    objReady.Set();
                }
            });
            objThread.SetApartmentState(ApartmentState.STA);
            objThread.IsBackground = true;
            objThread.Start();
            objReady.WaitOne();
            objHost = objForm;
            if (objHost == null || !objHost.IsHandleCreated)
                throw new InvalidOperationException("no UI thread: is DISPLAY an X server?");
        }

        public static T Invoke<T>(Func<T> fnWork)
        {
            return (T)objHost.Invoke(fnWork);
        }

        public static void Invoke(Action fnWork)
        {
            objHost.Invoke(fnWork);
        }

        /// <summary>Starts work that may open a modal dialog, without waiting for it.</summary>
        public static void Begin(Action fnWork)
        {
            objHost.BeginInvoke(fnWork);
        }

        /// <summary>Waits for a visible form of type T, as a user waits for a dialog to open.</summary>
        public static T WaitFor<T>() where T : Form
        {
            for (int i = 0; i < 200; i++)
            {
                T objForm = Invoke(() => Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible));
                if (objForm != null)
                {
                    Idle();
                    return objForm;
                }
                Thread.Sleep(50);
            }
            throw new TimeoutException(typeof(T).Name + " did not open");
        }

        /// <summary>Opens a dialog modally, as its launcher does, and waits until it shows.</summary>
        public static T Open<T>(T objForm) where T : Form
        {
            Begin(() => objForm.ShowDialog());
            return WaitFor<T>();
        }

        /// <summary>Clicks a button that opens dialog T modally and waits until the dialog shows.</summary>
        public static T OpenBy<T>(Button objOpener) where T : Form
        {
            Begin(() => objOpener.PerformClick());
            return WaitFor<T>();
        }

        /// <summary>Clicks a button and waits until the UI thread has handled it.</summary>
        public static void Click(Button objButton)
        {
            Invoke(() => objButton.PerformClick());
        }

        /// <summary>Waits until the UI thread has handled what was queued before.</summary>
        public static void Idle()
        {
            Invoke(() => Application.DoEvents());
        }

        /// <summary>Opens the dialog as its launcher does, runs the test on it, then closes what is open.</summary>
        public static void Test<T>(T objForm, Action<T> fnTest) where T : Form
        {
            Open(objForm);
            try
            {
                fnTest(objForm);
            }
            finally
            {
                Invoke(() => Application.OpenForms.Cast<Form>().Where(f => f != objHost).Reverse().ToList().ForEach(f => f.Close()));
                Idle();
            }
        }

        /// <summary>Clicks a button that opens dialog T, lets fnFill set its controls and clicks the button fnFill returns.</summary>
        public static void Answer<T>(Button objOpener, Func<T, Button> fnFill) where T : Form
        {
            ManualResetEvent evDone = Start(() => objOpener.PerformClick());
            T objDialog = WaitFor<T>();
            Click(Invoke(() => fnFill(objDialog)));
            evDone.WaitOne(10000);
        }

        /// <summary>Starts work that opens a modal dialog; the event is set once the work has finished.</summary>
        private static ManualResetEvent Start(Action fnWork)
        {
            var evDone = new ManualResetEvent(false);
            Begin(() => { try { fnWork(); } finally { evDone.Set(); } });
            return evDone;
        }

        /// <summary>Answers the file dialog that the action opens with the given file name.</summary>
        public static void ChooseFile(Action fnOpensDialog, string strFile)
        {
            ManualResetEvent evDone = Start(fnOpensDialog);
            Form objDialog = null;
            for (int i = 0; i < 200 && objDialog == null; i++)
            {
                Thread.Sleep(50);
                objDialog = Invoke(() => Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Visible && f.GetType().FullName == "System.Windows.Forms.CommonDialog+DialogForm"));
            }
            if (objDialog == null)
                throw new TimeoutException("no file dialog opened");
            Invoke(() =>
            {
                var lstControls = new List<Control>();
                Action<Control> fnCollect = null;
                fnCollect = c => { lstControls.Add(c); foreach (Control objChild in c.Controls) fnCollect(objChild); };
                fnCollect(objDialog);
                lstControls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = strFile;
                lstControls.OfType<Button>().First(b => b.Text.Contains("Open") || b.Text.Contains("Save")).PerformClick();
            });
            evDone.WaitOne(10000);
        }
    }
}
