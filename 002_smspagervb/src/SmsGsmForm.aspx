<%@ Page Inherits="smspagervb.SmsGsmForm" AutoEventWireup="false" %>
<html>
<head><title>SMS over a GSM device</title></head>
<body>
<form id="Form1" runat="server">
<h3>Send an SMS through a GSM device</h3>
<table>
<tr><td>Device:</td><td><asp:DropDownList id="ctlDevices" runat="server" /></td></tr>
<tr><td>Speed:</td><td><asp:DropDownList id="ctlDeviceSpeed" runat="server" /></td></tr>
<tr><td>PIN code:</td><td><asp:TextBox id="ctlPinCode" runat="server" /></td></tr>
<tr><td>Recipient:</td><td><asp:TextBox id="ctlRecipient" runat="server" /></td></tr>
<tr><td>Message:</td><td><asp:TextBox id="ctlMSG" runat="server" TextMode="MultiLine" Rows="4" Columns="40" /></td></tr>
<tr><td></td><td><asp:CheckBox id="ctlUnicode" runat="server" Text="Unicode" /></td></tr>
<tr><td></td><td><asp:Button id="ctlSendMessage" runat="server" Text="Send" /></td></tr>
<tr><td>Result:</td><td><asp:TextBox id="ctlResult" runat="server" Columns="60" ReadOnly="True" /></td></tr>
</table>
</form>
</body>
</html>
