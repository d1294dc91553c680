Imports Microsoft.Win32
Imports System.IO

''' <summary>
''' Fills a form with default settings for an HTTP SMS gateway on the first request. On a button
''' click it copies the form fields into a message object and an HTTP protocol object, sends the
''' message, and shows the error code, its description and the provider's raw reply. Page_Load
''' creates the three component objects on every request, postbacks included, so the click handler,
''' which runs after Load, always finds them set. The demo account name and password come from a
''' text file found through a registry value and are spliced into both URL templates. If that lookup
''' fails, both values stay empty in the templates.
''' </summary>
Public Class SmsHttpForm
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label9 As System.Web.UI.WebControls.Label
    Protected WithEvents Label13 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlServer As System.Web.UI.WebControls.TextBox
    Protected WithEvents ctlServerPort As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label10 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlTemplateUnicode As System.Web.UI.WebControls.TextBox
    Protected WithEvents ctlSuccessResponse As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents Label8 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlErrorResponse As System.Web.UI.WebControls.TextBox
    Protected WithEvents ctlResponse As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label11 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlSender As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label12 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlUnicode As System.Web.UI.WebControls.CheckBox
    Protected WithEvents ctlRecipient As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlMSG As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlResult As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents ctlSendMessage As System.Web.UI.WebControls.Button
    Protected WithEvents HyperLink1 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents ctlTemplateText As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' These objects are not kept between requests; each request builds fresh ones in Page_Load, so
    ''' nothing carries over from an earlier send.
    ''' </summary>
    Private objHttpProtocol As AXmsCtrl.SmsProtocolHttp
    Private objSmsMessage As AXmsCtrl.SmsMessage
    Private objConstants As AXmsCtrl.SmsConstants

    'Web Form Load Event
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        objHttpProtocol = New AXmsCtrl.SmsProtocolHttp
        objSmsMessage = New AXmsCtrl.SmsMessage
        objConstants = New AXmsCtrl.SmsConstants

        ' Defaults are written only on the first GET. On postback the values the user typed come
        ' back through view state and must not be overwritten before the click handler reads them.
        If (IsPostBack = False) Then
            Dim ActiveXpertsAccount As String
            Dim ActiveXpertsPassword As String
            ActiveXpertsAccount = ""
            ActiveXpertsPassword = ""

            ' The Boolean result is ignored; on failure both strings keep the empty values
            ' assigned just above.
            GetSmsDemoAccountInfo(ActiveXpertsAccount, ActiveXpertsPassword)

            ctlServer.Text = "post.activexperts-labs.com"
            ctlServerPort.Text = "8080"
            ' The %MESSAGEDATA%, %MESSAGERECIPIENT% and %MESSAGESENDER% placeholders are handed to
            ' the protocol object unchanged, since this page never substitutes them. The Unicode
            ' template differs only by the trailing unicode=1 parameter.
            ctlTemplateText.Text = "/sendsms/default.asp?username=" & ActiveXpertsAccount & "&password=" & ActiveXpertsPassword & "&text=%MESSAGEDATA%&to=%MESSAGERECIPIENT%&from=%MESSAGESENDER%"
            ctlTemplateUnicode.Text = "/sendsms/default.asp?username=" & ActiveXpertsAccount & "&password=" & ActiveXpertsPassword & "&text=%MESSAGEDATA%&to=%MESSAGERECIPIENT%&from=%MESSAGESENDER%&unicode=1"
            ctlSuccessResponse.Text = "id:"
            ctlErrorResponse.Text = "ERR"
            ctlSender.Text = "+31612345678"
            ctlRecipient.Text = "[Recipient]"
            ctlMSG.Text = "[Message]"
            ctlResult.Text = "n/a"
            ctlResponse.Text = "n/a"
        End If

    End Sub

    Private Sub ctlSendMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlSendMessage.Click
        ' Clear resets the message to its defaults before every field is set again from the form.
        objSmsMessage.Clear()
        objSmsMessage.Sender = ctlSender.Text

        ' The page only sets the format constant and passes both URL templates on; it never picks
        ' between the templates itself.
        If ctlUnicode.Checked Then
            objSmsMessage.Format = objConstants.asMESSAGEFORMAT_UNICODE
        Else
            objSmsMessage.Format = objConstants.asMESSAGEFORMAT_TEXT
        End If

        objSmsMessage.Data = ctlMSG.Text
        objSmsMessage.Recipient = ctlRecipient.Text

        objHttpProtocol.Clear()
        objHttpProtocol.ProviderHost = ctlServer.Text
        ' An empty or non-numeric port goes to the control as 0
        Integer.TryParse(ctlServerPort.Text, objHttpProtocol.ProviderPort)
        objHttpProtocol.URLText = ctlTemplateText.Text
        objHttpProtocol.URLUnicode = ctlTemplateUnicode.Text
        objHttpProtocol.ProviderSuccessResponse = ctlSuccessResponse.Text
        objHttpProtocol.ProviderErrorResponse = ctlErrorResponse.Text

        ' The outcome is read back through LastError and ProviderResponse after Send rather than
        ' from a return value.
        objHttpProtocol.Send(objSmsMessage)
        UpdateResult(objHttpProtocol.LastError, objHttpProtocol.ProviderResponse)
    End Sub

    ''' <summary>
    ''' The code shown is the number, a colon and a space, then the text the same protocol object
    ''' gives for that code.
    ''' </summary>
    Private Sub UpdateResult(ByVal numResult As Integer, ByVal strLastResponse As String)
        ctlResult.Text = numResult.ToString & ": " & objHttpProtocol.GetErrorDescription(numResult)
        ctlResponse.Text = strLastResponse
    End Sub

    ''' <summary>
    ''' Returns True only when the registry key and the text file both exist. The account and
    ''' password are then taken from the file's second and third lines.
    ''' </summary>
    Private Function GetSmsDemoAccountInfo(ByRef strGwAccount, ByRef strGwPassword) As Boolean
        Dim bAccountInfoAvailable As Boolean

        Dim goRegistry As RegistryKey
        goRegistry = Registry.LocalMachine.OpenSubKey("Software\\ActiveXperts\\SMS and MMS Toolkit", False)
        Dim strTextFile As String
        Dim strTextFileDir As String
        Dim oReader As StreamReader

        ' A missing key returns False and leaves both outputs as the caller passed them.
        If goRegistry Is Nothing Then
            GetSmsDemoAccountInfo = False
            Exit Function
        End If

        strTextFileDir = goRegistry.GetValue("InstallRoot").ToString()
        ' The key is closed once the folder path is read, because no other value from it is
        ' needed.
        goRegistry.Close()

        strTextFile = strTextFileDir & "\\Utilities\\activexperts-labs.txt"

        If (System.IO.File.Exists(strTextFile) = False) Then
            GetSmsDemoAccountInfo = False
            Exit Function
        End If

        oReader = System.IO.File.OpenText(strTextFile)

        ' The first line is skipped. If the file has fewer than three lines, ReadLine yields
        ' Nothing for the missing ones, which concatenates into the URL templates as empty text.
        oReader.ReadLine()
        strGwAccount = oReader.ReadLine
        strGwPassword = oReader.ReadLine
        oReader.Close()

        GetSmsDemoAccountInfo = True

    End Function

End Class
