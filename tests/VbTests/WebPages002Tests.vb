' 002 web pages (VB code-behind) over HTTP: each page's send and its error paths, through the checks shared with 005.
Imports CsTests

Public Class WebPages002Tests
    ''' <summary>
    ''' Each test appends one page name to this address to reach that page of the 002 site.
    ''' </summary>
    Private Const strBase As String = "http://127.0.0.1:8002/"
    ''' <summary>
    ''' The site folder name goes with the page address to the Mm1 and Mms checks.
    ''' </summary>
    Private Const strSite As String = "002_smspagervb"

    <Fact>
    Public Sub GsmSendsUnicodeWithPinAndBadPinOrNoRecipientSendsNothing()
        WebChecks.Gsm(strBase & "SmsGsmForm.aspx")
    End Sub

    <Fact>
    Public Sub HttpShowsGatewayIdAndErrorWithoutRecipient()
        WebChecks.Http(strBase & "SMSHttpForm.aspx")
    End Sub

    <Fact>
    Public Sub Mm1SendsToMmscAndShowsItsAnswer()
        WebChecks.Mm1(strBase & "mms_mm1.aspx", strSite)
    End Sub

    <Fact>
    Public Sub Mm4SendsToSmtpServer()
        ' After the flag come control name and value pairs: ctlHost and ctlDomain here, and only
        ' ctlURL for MM7 below.
        WebChecks.Mms(strBase & "MmsMm4.aspx", strSite, True, "ctlHost", "127.0.0.1", "ctlDomain", "mms.example")
    End Sub

    <Fact>
    Public Sub Mm7SendsToMmscWithoutAttachment()
        WebChecks.Mms(strBase & "MmsMm7.aspx", strSite, False, "ctlURL", "http://127.0.0.1:8080/mm7")
    End Sub

    <Fact>
    Public Sub WebForm1Opens()
        WebChecks.Opens(strBase & "web_form1.aspx")
    End Sub
End Class
