<%@ Control Language="C#" Inherits="dorvezo.UsersCountries.View" AutoEventWireup="false" %>
<asp:Label ID="lblHeadline" runat="server" Text="Registered users by country" />
<table>
  <tr><th><asp:Label ID="Label1" runat="server" Text="Country" /></th><th><asp:Label ID="Label2" runat="server" Text="Users" /></th></tr>
  <asp:Repeater ID="repCountries" runat="server">
    <ItemTemplate>
      <tr><td><%# Eval("country") %></td><td><asp:Label runat="server" Text='<%# Eval("count") %>' Visible='<%# !HideNumbers %>' /></td></tr>
    </ItemTemplate>
  </asp:Repeater>
</table>
<asp:Label ID="lblLicense" runat="server" Text="dorvezo" />
