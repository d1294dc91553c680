<%@ Page Inherits="smspagercsharp.MmsMm7Form" AutoEventWireup="false" %>
<html>
<head><title>MMS over MM7</title></head>
<body>
<form id="Form1" runat="server">
<h3>Send an MMS through an MMSC (MM7)</h3>
<table>
<tr><td>URL:</td><td><asp:TextBox id="ctlURL" runat="server" Columns="60" /></td></tr>
<tr><td></td><td><asp:CheckBox id="ctlUseSSL" runat="server" Text="Use SSL" /></td></tr>
<tr><td>Account:</td><td><asp:TextBox id="ctlAccount" runat="server" /></td></tr>
<tr><td>Password:</td><td><asp:TextBox id="ctlPassword" runat="server" /></td></tr>
<tr><td>Sender:</td><td><asp:TextBox id="ctlSender" runat="server" /></td></tr>
<tr><td>Recipient:</td><td><asp:TextBox id="ctlRecipient" runat="server" /></td></tr>
<tr><td>Subject:</td><td><asp:TextBox id="ctlSubject" runat="server" Columns="40" /></td></tr>
<tr><td>Message:</td><td><asp:TextBox id="ctlMSG" runat="server" TextMode="MultiLine" Rows="4" Columns="40" /></td></tr>
<tr><td>Attachment:</td><td><asp:TextBox id="ctlAttachment" runat="server" Columns="60" /></td></tr>
<tr><td></td><td><asp:Button id="ctlSendMessage" runat="server" Text="Send" /></td></tr>
<tr><td>Result:</td><td><asp:TextBox id="ctlResult" runat="server" Columns="60" ReadOnly="True" /></td></tr>
</table>
</form>
</body>
</html>
