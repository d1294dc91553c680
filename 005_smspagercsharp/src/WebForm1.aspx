<%@ Page Inherits="smspagercsharp.WebForm1" AutoEventWireup="false" %>
<html>
<head><title>WebForm1</title></head>
<body>
<form id="Form1" runat="server">
</form>
</body>
</html>
