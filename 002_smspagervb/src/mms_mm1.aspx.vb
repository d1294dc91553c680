Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports AXmsCtrl

Public Class MmsMm1Form
    Inherits System.Web.UI.Page

    ' protocol properties
    Private objMm1Protocol As MmsProtocolMm1
    Private objMmsMessage As MmsMessage
    Private objConstants As MmsConstants

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label11 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlGateway As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label12 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlSender As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label13 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlSubject As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label14 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlAttachment As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label15 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlResponse As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label10 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlServer As System.Web.UI.WebControls.TextBox
    Protected WithEvents ctlAPN As System.Web.UI.WebControls.TextBox
    Protected WithEvents ctlAPNLogin As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label8 As System.Web.UI.WebControls.Label
    Protected WithEvents Label9 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlAPNPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlResult As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlSendMessage As System.Web.UI.WebControls.Button
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlMSG As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents HyperLink1 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents ctlRecipient As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlPinCode As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlDevices As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' create protocol properties
        objMm1Protocol = New MmsProtocolMm1Class
        objMmsMessage = New MmsMessageClass()
        objConstants = New MmsConstantsClass()

        If Not IsPostBack Then
            Dim NumDevices As Integer
            Dim CurDevice As Integer
            Dim DevName As String

            ' delete items from dropdown just in case
            ctlDevices.Items.Clear()

            ' count how many devices we have
            NumDevices = objMm1Protocol.GetDeviceCount

            ' loop over all devices and get information about them
            For CurDevice = 0 To NumDevices - 1
                ' get the name of the current device
                DevName = objMm1Protocol.GetDevice(CurDevice)

                ' add the name to the dropdown
                ctlDevices.Items.Add(DevName)
            Next CurDevice

            ' set path to attachment
            ctlAttachment.Text = "C:\Windows\system32\setup.bmp"
        End If
    End Sub

    Private Sub UpdateResult(ByVal numResult As Integer, ByVal strResponse As String)
        ' update the result
        ctlResult.Text = numResult.ToString + ": " + objMm1Protocol.GetErrorDescription(numResult)
        ctlResponse.Text = strResponse
    End Sub

    Private Sub ctlSendMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlSendMessage.Click
        Dim objSlide As MmsSlide
        Dim objMmsMessage As MmsMessage
        objSlide = New MmsSlideClass()
        objMmsMessage = New MmsMessageClass()

        ' generate slide with attachment
        objSlide.Clear()
        objSlide.AddText(ctlMSG.Text)
        ' The attachment is a file of the site's App_Data folder, named by its file name
        objSlide.AddAttachment(If(ctlAttachment.Text = "", "", System.IO.Path.Combine(Server.MapPath("~/App_Data"), System.IO.Path.GetFileName(ctlAttachment.Text))), 0)

        ' generate message
        objMmsMessage.Clear()
        objMmsMessage.AddRecipient(ctlRecipient.Text, objConstants.asMMS_RECIPIENT_TO)
        objMmsMessage.From = ctlSender.Text
        objMmsMessage.Subject = ctlSubject.Text
        objMmsMessage.AddSlide(objSlide)

        ' clear protocol properties before using them
        objMm1Protocol.Clear()

        ' set provider properties
        ' An empty device list gives no device, which Connect reports
        objMm1Protocol.Device = ctlDevices.SelectedValue
        objMm1Protocol.ProviderMMSC = ctlServer.Text
        objMm1Protocol.ProviderAPN = ctlAPN.Text
        objMm1Protocol.ProviderAPNAccount = ctlAPNLogin.Text
        objMm1Protocol.ProviderAPNPassword = ctlAPNPassword.Text
        objMm1Protocol.ProviderWAPGateway = ctlGateway.Text

        ' enter pin code only if one is provided
        If ctlPinCode.Text <> "" Then
            ' enter pin code
            objMm1Protocol.EnterPin(ctlPinCode.Text)

            ' update the result
            UpdateResult(objMm1Protocol.LastError, objMm1Protocol.ProviderResponse)

            ' exit if failed
            If objMm1Protocol.LastError <> 0 Then Exit Sub
        End If

        ' connect to the wireless provider
        objMm1Protocol.Connect()

        ' update the result
        UpdateResult(objMm1Protocol.LastError, objMm1Protocol.ProviderResponse)

        ' exit if failed
        If objMm1Protocol.LastError <> 0 Then Exit Sub

        ' send the message
        objMm1Protocol.Send(objMmsMessage)

        ' update the result
        UpdateResult(objMm1Protocol.LastError, objMm1Protocol.ProviderResponse)

        ' done, disconnect from the provider
        objMm1Protocol.Disconnect()
    End Sub
End Class
