<%@ Page Inherits="smspagervb.SmsHttpForm" AutoEventWireup="false" %>
<html>
<head><title>SMS over HTTP</title></head>
<body>
<form id="Form1" runat="server">
<h3>Send an SMS through an HTTP gateway</h3>
<table>
<tr><td>Server:</td><td><asp:TextBox id="ctlServer" runat="server" Columns="40" /></td></tr>
<tr><td>Port:</td><td><asp:TextBox id="ctlServerPort" runat="server" /></td></tr>
<tr><td>Template (text):</td><td><asp:TextBox id="ctlTemplateText" runat="server" Columns="80" /></td></tr>
<tr><td>Template (Unicode):</td><td><asp:TextBox id="ctlTemplateUnicode" runat="server" Columns="80" /></td></tr>
<tr><td>Success response:</td><td><asp:TextBox id="ctlSuccessResponse" runat="server" /></td></tr>
<tr><td>Error response:</td><td><asp:TextBox id="ctlErrorResponse" runat="server" /></td></tr>
<tr><td>Sender:</td><td><asp:TextBox id="ctlSender" runat="server" /></td></tr>
<tr><td>Recipient:</td><td><asp:TextBox id="ctlRecipient" runat="server" /></td></tr>
<tr><td>Message:</td><td><asp:TextBox id="ctlMSG" runat="server" TextMode="MultiLine" Rows="4" Columns="40" /></td></tr>
<tr><td></td><td><asp:CheckBox id="ctlUnicode" runat="server" Text="Unicode" /></td></tr>
<tr><td></td><td><asp:Button id="ctlSendMessage" runat="server" Text="Send" /></td></tr>
<tr><td>Result:</td><td><asp:TextBox id="ctlResult" runat="server" Columns="60" ReadOnly="True" /></td></tr>
<tr><td>Response:</td><td><asp:TextBox id="ctlResponse" runat="server" TextMode="MultiLine" Rows="4" Columns="60" ReadOnly="True" /></td></tr>
</table>
</form>
</body>
</html>
