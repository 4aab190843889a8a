<%@ Page Language="C#" Inherits="DotNetNuke.DefaultPage" AutoEventWireup="false" %>
<%-- Stand-in for DNN's page: DefaultPage.vb places the modules. --%>
<!DOCTYPE html>
<html>
<head><title>Portal</title></head>
<body>
<form id="Form" runat="server">
<asp:PlaceHolder ID="Modules" runat="server" />
</form>
</body>
</html>
