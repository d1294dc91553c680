<%@ Page Inherits="smspagercsharp.PagerSnppForm" AutoEventWireup="false" %>
<html>
<head><title>Page over SNPP</title></head>
<body>
<form id="Form1" runat="server">
<h3>Send a page through an SNPP server</h3>
<table>
<tr><td>Server:</td><td><asp:DropDownList id="ctlServer" runat="server" /></td></tr>
<tr><td>Port:</td><td><asp:TextBox id="ctlPort" runat="server" /></td></tr>
<tr><td>Pager ID:</td><td><asp:TextBox id="ctlPagerID" runat="server" /></td></tr>
<tr><td>Message:</td><td><asp:TextBox id="ctlMessage" runat="server" TextMode="MultiLine" Rows="4" Columns="40" /></td></tr>
<tr><td></td><td><asp:Button id="ctlSendMessage" runat="server" Text="Send" /></td></tr>
<tr><td>Result:</td><td><asp:TextBox id="ctlResult" runat="server" Columns="60" ReadOnly="True" /></td></tr>
<tr><td>Response:</td><td><asp:TextBox id="ctlResponse" runat="server" TextMode="MultiLine" Rows="4" Columns="60" ReadOnly="True" /></td></tr>
</table>
</form>
</body>
</html>
