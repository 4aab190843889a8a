<%@ Control Language="C#" Inherits="dorvezo.UsersCountries.Settings" AutoEventWireup="false" %>
<asp:CheckBox ID="cbNumbers" runat="server" Text="Hide numbers" /><br />
<asp:Label ID="lblSort" runat="server" Text="Sort by" />
<asp:RadioButtonList ID="rblSort" runat="server">
  <asp:ListItem Value="country" Text="Country name" Selected="True" />
  <asp:ListItem Value="count" Text="Number of users" />
</asp:RadioButtonList>
<asp:LinkButton ID="cmdCache" runat="server" Text="Recount now" />
