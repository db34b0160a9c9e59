<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Login.aspx.vb" Inherits="Service_Card.login" %>
<form runat="server">
User ID <asp:TextBox ID="txt_userid" runat="server" />
Password <asp:TextBox ID="txt_pw" runat="server" TextMode="Password" />
<asp:Button ID="btn_login" runat="server" Text="Login" />
<asp:Label ID="lbl_msg" runat="server" />
</form>
