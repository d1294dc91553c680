<%@ Application Inherits="smspagercsharp.Global" %>
