<%@ Page Inherits="smspagercsharp.SmsSmppForm" AutoEventWireup="false" %>
<html>
<head><title>SMS over SMPP</title></head>
<body>
<form id="Form1" runat="server">
<h3>Send an SMS through an SMPP server</h3>
<table>
<tr><td>Server:</td><td><asp:TextBox id="ctlServer" runat="server" Columns="40" /></td></tr>
<tr><td>Port:</td><td><asp:TextBox id="ctlServerPort" runat="server" /></td></tr>
<tr><td>System ID:</td><td><asp:TextBox id="ctlSystemID" runat="server" /></td></tr>
<tr><td>Password:</td><td><asp:TextBox id="ctlSystemPassword" runat="server" /></td></tr>
<tr><td>System type:</td><td><asp:TextBox id="ctlSystemType" runat="server" /></td></tr>
<tr><td>Source address:</td><td><asp:TextBox id="ctlSourceAddress" runat="server" /></td></tr>
<tr><td>Recipient:</td><td><asp:TextBox id="ctlRecipient" runat="server" /></td></tr>
<tr><td>Message:</td><td><asp:TextBox id="ctlMessage" runat="server" TextMode="MultiLine" Rows="4" Columns="40" /></td></tr>
<tr><td></td><td><asp:CheckBox id="ctlUnicode" runat="server" Text="Unicode" /></td></tr>
<tr><td></td><td><asp:Button id="ctlSendMessage" runat="server" Text="Send" /></td></tr>
<tr><td>Result:</td><td><asp:TextBox id="ctlResult" runat="server" Columns="60" ReadOnly="True" /></td></tr>
</table>
</form>
</body>
</html>
