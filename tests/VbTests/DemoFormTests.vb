' 001 Demo (VB launcher): every one of its nine buttons opens its dialog; its link reaches its handler.
Imports System.Windows.Forms
Imports CsTests
Imports Demo

Public Class DemoFormTests
    <Fact>
    Public Sub EveryButtonOpensItsDialog()
        ' The launcher is built and shown inside Ui.Invoke so that the WinForms control is created
        ' on the UI thread. The form is returned to the test thread, which then hands its buttons
        ' to Check.
        Dim objLauncher As DemoForm = Ui.Invoke(Function()
                                                    Dim f As New DemoForm()
                                                    f.Show()
                                                    Return f
                                                End Function)
        ' Finally closes the launcher even when one of the nine checks fails part way, so a broken
        ' button doesn't leave the form open.
        Try
            Check(Of SmsGsmForm)(objLauncher.ctlGsm)
            Check(Of SmsSmppForm)(objLauncher.ctlSmpp)
            Check(Of SmsHttpForm)(objLauncher.ctlHttp)
            Check(Of SmsDialupForm)(objLauncher.ctlDialup)
            Check(Of MmsMm1Form)(objLauncher.ctlMm1)
            Check(Of MmsMm4Form)(objLauncher.ctlMm4)
            Check(Of MmsMm7Form)(objLauncher.ctlMm7)
            Check(Of PagerSnppForm)(objLauncher.ctlSnpp)
            Check(Of LicensingForm)(objLauncher.ctlLicensing)
        Finally
            Ui.Invoke(Sub() objLauncher.Close())
        End Try
    End Sub

    <Fact>
    Public Sub ToolkitLinkIsHandled()
        ' This form is never shown, because only its link label and that label's first link are
        ' needed.
        Dim objLauncher As DemoForm = Ui.Invoke(Function() New DemoForm())
        ' The handler hands the address to the desktop's opener, which Mono here can't start.
        Dim objError As Exception = Record.Exception(Sub() Ui.Invoke(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objLauncher.ctlUrlSmsToolkit, {New LinkLabelLinkClickedEventArgs(objLauncher.ctlUrlSmsToolkit.Links(0))})))
        ' The click is expected to throw. The test passes when the handler's name appears in the
        ' exception text, which shows the click reached ctlUrlSmsToolkit_LinkClicked.
        Assert.Contains("ctlUrlSmsToolkit_LinkClicked", objError.ToString())
        Ui.Invoke(Sub() objLauncher.Dispose())
    End Sub

    ''' <summary>
    ''' Ui.OpenBy takes the button and returns the dialog as a T. The dialog is then closed on the
    ''' UI thread, and Ui.Idle runs before the next button is tried.
    ''' </summary>
    Private Shared Sub Check(Of T As Form)(objButton As Button)
        Dim objDialog As T = Ui.OpenBy(Of T)(objButton)
        Ui.Invoke(Sub() objDialog.Close())
        Ui.Idle()
    End Sub
End Class
