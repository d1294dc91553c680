' 001 Demo (VB launcher): every one of its nine buttons opens its dialog.
Imports System.Windows.Forms
Imports CsTests
Imports Demo

Public Class DemoFormTests
    <Fact>
    Public Sub EveryButtonOpensItsDialog()
        Dim objLauncher As DemoForm = Ui.Invoke(Function()
                                                    Dim f As New DemoForm()
                                                    f.Show()
                                                    Return f
                                                End Function)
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

    Private Shared Sub Check(Of T As Form)(objButton As Button)
        Ui.Begin(Sub() objButton.PerformClick())
        Dim objDialog As T = Ui.WaitFor(Of T)()
        Ui.Invoke(Sub() objDialog.Close())
        Ui.Idle()
    End Sub
End Class
