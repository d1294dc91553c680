<%@ Page Inherits="smspagercsharp.MmsMm1Form" AutoEventWireup="false" %>
<html>
<head><title>MMS over MM1</title></head>
<body>
<form id="Form1" runat="server">
<h3>Send an MMS through a GPRS device (MM1)</h3>
<table>
<tr><td>Device:</td><td><asp:DropDownList id="ctlDevices" runat="server" /></td></tr>
<tr><td>PIN code:</td><td><asp:TextBox id="ctlPinCode" runat="server" /></td></tr>
<tr><td>MMSC:</td><td><asp:TextBox id="ctlServer" runat="server" Columns="60" /></td></tr>
<tr><td>APN:</td><td><asp:TextBox id="ctlAPN" runat="server" /></td></tr>
<tr><td>APN login:</td><td><asp:TextBox id="ctlAPNLogin" runat="server" /></td></tr>
<tr><td>APN password:</td><td><asp:TextBox id="ctlAPNPassword" runat="server" /></td></tr>
<tr><td>WAP gateway:</td><td><asp:TextBox id="ctlGateway" runat="server" /></td></tr>
<tr><td>Sender:</td><td><asp:TextBox id="ctlSender" runat="server" /></td></tr>
<tr><td>Recipient:</td><td><asp:TextBox id="ctlRecipient" runat="server" /></td></tr>
<tr><td>Subject:</td><td><asp:TextBox id="ctlSubject" runat="server" Columns="40" /></td></tr>
<tr><td>Message:</td><td><asp:TextBox id="ctlMSG" runat="server" TextMode="MultiLine" Rows="4" Columns="40" /></td></tr>
<tr><td>Attachment:</td><td><asp:TextBox id="ctlAttachment" runat="server" Columns="60" /></td></tr>
<tr><td></td><td><asp:Button id="ctlSendMessage" runat="server" Text="Send" /></td></tr>
<tr><td>Result:</td><td><asp:TextBox id="ctlResult" runat="server" Columns="60" ReadOnly="True" /></td></tr>
<tr><td>Response:</td><td><asp:TextBox id="ctlResponse" runat="server" TextMode="MultiLine" Rows="4" Columns="60" ReadOnly="True" /></td></tr>
</table>
</form>
</body>
</html>
