<%@ Page Language="C#" Inherits="DotNetNuke.DefaultPage" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head><title>Portal</title></head>
<body>
<form id="Form" runat="server">
<asp:PlaceHolder ID="Modules" runat="server" />
</form>
</body>
</html>
