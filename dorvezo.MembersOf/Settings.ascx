<%@ Control Language="C#" Inherits="dorvezo.MembersOf.Settings" AutoEventWireup="false" %>
<asp:DropDownList ID="ddlRoles" runat="server" DataTextField="RoleName" DataValueField="RoleName" />
