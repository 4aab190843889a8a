<%@ Control Language="C#" Inherits="dorvezo.EmailCopyTool.Settings" AutoEventWireup="false" %>
<asp:CheckBox ID="cbAlways" runat="server" Text="Copy on every view" /><br />
<asp:Label ID="lblProfileName" runat="server" Text="Profile property" />
<asp:TextBox ID="txtProfileName" runat="server" />
