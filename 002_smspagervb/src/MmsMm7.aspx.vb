Partial Class MmsMm7Form
    Inherits System.Web.UI.Page
    Dim objMm7Protocol As AXmsCtrl.MmsProtocolMm7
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

        objMm7Protocol = New AXmsCtrl.MmsProtocolMm7
        objMmsMessage = New AXmsCtrl.MmsMessage
        objConstants = New AXmsCtrl.MmsConstants

        If Not IsPostBack Then
            ctlUseSSL.Checked = False
            ctlAttachment.Text = "C:\Windows\system32\setup.bmp"
        End If

    End Sub

    Private Sub UpdateResult(ByVal numResult As Integer)

        ctlResult.Text = CType(numResult, String) & ": " & _
             objMm7Protocol.GetErrorDescription(numResult)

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

        objMm7Protocol.Clear()
        objMm7Protocol.ProviderURL = ctlURL.Text
        objMm7Protocol.ProviderWebAccount = ctlAccount.Text
        objMm7Protocol.ProviderWebPassword = ctlPassword.Text
        objMm7Protocol.ProviderUseSSL = CType(ctlUseSSL.Checked, Integer)

        objMm7Protocol.Send(oMessage)

        UpdateResult(objMm7Protocol.LastError)

    End Sub
End Class
