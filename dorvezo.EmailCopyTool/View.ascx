<%@ Control Language="C#" Inherits="dorvezo.EmailCopyTool.View" AutoEventWireup="false" %>
<asp:Label ID="lblMessage_01" runat="server" />
<asp:Panel ID="pan" runat="server">
  <asp:TextBox ID="txtProfilename" runat="server" />
  <asp:LinkButton ID="btCopy" runat="server" Text="Copy" />
</asp:Panel>
<asp:Label ID="lblMessage_02" runat="server" />
