Partial Class MmsMm4Form
    Inherits System.Web.UI.Page
    Dim objMm4Protocol As AXmsCtrl.MmsProtocolMm4
    Dim objMmsMessage As AXmsCtrl.MmsMessage
    Dim objConstants As AXmsCtrl.MmsConstants

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        objMm4Protocol = New AXmsCtrl.MmsProtocolMm4
        objMmsMessage = New AXmsCtrl.MmsMessage
        objConstants = New AXmsCtrl.MmsConstants

        If Not IsPostBack Then
            ctlPort.Text = "25"
            ctlAttachment.Text = "C:\Windows\system32\setup.bmp"
        End If

    End Sub

    Private Sub UpdateResult(ByVal numResult As Integer)

        ctlResult.Text = CType(numResult, String) & ": " & _
             objMm4Protocol.GetErrorDescription(numResult)

    End Sub

    Private Sub ctlSendMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlSendMessage.Click

        Dim oMmsSlide As AXmsCtrl.MmsSlide
        Dim oMessage As AXmsCtrl.MmsMessage

        oMmsSlide = New AXmsCtrl.MmsSlide
        oMessage = New AXmsCtrl.MmsMessage

        oMmsSlide.Clear()
        oMmsSlide.AddText(ctlMSG.Text)
        ' The attachment is a file of the site's App_Data folder, named by its file name
        oMmsSlide.AddAttachment(If(ctlAttachment.Text = "", "", System.IO.Path.Combine(Server.MapPath("~/App_Data"), System.IO.Path.GetFileName(ctlAttachment.Text))))

        oMessage.Clear()
        oMessage.AddRecipient(ctlRecipient.Text, _
             objConstants.asMMS_RECIPIENT_TO)
        oMessage.From = ctlSender.Text
        oMessage.Subject = ctlSubject.Text
        oMessage.AddSlide(oMmsSlide)

        objMm4Protocol.Clear()
        objMm4Protocol.ProviderHost = ctlHost.Text
        objMm4Protocol.ProviderDomain = ctlDomain.Text
        objMm4Protocol.ProviderAccount = ctlAccount.Text
        objMm4Protocol.ProviderPassword = ctlPassword.Text
        ' An empty or non-numeric port goes to the control as 0
        Integer.TryParse(ctlPort.Text, objMm4Protocol.ProviderPort)

        objMm4Protocol.Send(oMessage)

        UpdateResult(objMm4Protocol.LastError)

    End Sub
End Class
