<%@ Control Language="C#" Inherits="dorvezo.MembersOf.View" AutoEventWireup="false" %>
<asp:Label ID="Headline" runat="server" />
<asp:Label ID="Label1" runat="server" Text="Users:" />
<asp:Repeater ID="repUsers" runat="server">
  <HeaderTemplate><ul></HeaderTemplate>
  <ItemTemplate><li><%# Eval("DisplayName") %></li></ItemTemplate>
  <FooterTemplate></ul></FooterTemplate>
</asp:Repeater>
