<%@ Application Inherits="smspagervb.Global" %>
