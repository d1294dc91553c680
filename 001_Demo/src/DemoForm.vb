' A Windows Forms launcher window for a set of messaging demo dialogs. Main runs one DemoForm,
' whose Load handler creates one instance of each dialog and keeps it in a field. Each button's
' Click handler then shows the matching dialog modally. The Click handlers depend on Load having
' filled the fields first.
Imports System.ComponentModel

Namespace Demo
Public Class DemoForm

    ''' <summary>
    ''' Each field is Nothing until DemoForm_Load runs and then holds the same dialog for the life
    ''' of the window.
    ''' </summary>
    Private objGsmForm As SmsGsmForm
    Private objHttpForm As SmsHttpForm
    Private objDialupForm As SmsDialupForm
    Private objSmppForm As SmsSmppForm
    Private objMm1Form As MmsMm1Form
    Private objMm4Form As MmsMm4Form
    Private objMm7Form As MmsMm7Form
    Private objSnppForm As PagerSnppForm
    Private objLicensingForm As LicensingForm

    ''' <summary>
    ''' STAThread is required for Windows Forms; Application.Run blocks until the DemoForm closes,
    ''' which ends the program.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New DemoForm())
    End Sub


    Public Sub New()
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Load fires before the window is shown, so every dialog exists before any button can be
    ''' clicked.
    ''' </summary>
    Private Sub DemoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        objGsmForm = New SmsGsmForm()
        objHttpForm = New SmsHttpForm()
        objDialupForm = New SmsDialupForm()
        objSmppForm = New SmsSmppForm()

        objMm1Form = New MmsMm1Form()
        objMm4Form = New MmsMm4Form()
        objMm7Form = New MmsMm7Form()

        objSnppForm = New PagerSnppForm()

        objLicensingForm = New LicensingForm()

    End Sub


    Private Sub ctlUrlSmsToolkit_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ctlUrlSmsToolkit.LinkClicked
        Dim url As String
        url = "http://www.activexperts.com/xmstoolkit"
        ' Process.Start with a URL passes it to the shell, which opens it in the default handler,
        ' usually the browser.
        System.Diagnostics.Process.Start(url)
    End Sub

    Private Sub ctlGsm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlGsm.Click
        ' ShowDialog blocks until the dialog closes; a form closed after ShowDialog is hidden, not
        ' disposed, so the same instance can be shown again on the next click.
        objGsmForm.ShowDialog()
    End Sub

    Private Sub ctlSmpp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlSmpp.Click
        objSmppForm.ShowDialog()
    End Sub

    Private Sub ctlHttp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlHttp.Click
        objHttpForm.ShowDialog()
    End Sub

    Private Sub ctlDialup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlDialup.Click
        objDialupForm.ShowDialog()
    End Sub

    Private Sub ctlMm1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlMm1.Click
        objMm1Form.ShowDialog()
    End Sub

    Private Sub ctlMm4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlMm4.Click
        objMm4Form.ShowDialog()
    End Sub

    Private Sub ctlMm7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlMm7.Click
        objMm7Form.ShowDialog()
    End Sub

    Private Sub ctlSnpp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlSnpp.Click
        objSnppForm.ShowDialog()
    End Sub

    Private Sub ctlLicensing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlLicensing.Click
        objLicensingForm.ShowDialog()
    End Sub

End Class
End Namespace
