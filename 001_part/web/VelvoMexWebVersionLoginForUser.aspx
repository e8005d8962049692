<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexWebVersionLoginForUser.aspx.vb" Inherits="VelvoMexWebVersionLoginForUser" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <h2>VelvoMex ログイン</h2>
    <table>
        <tr><td>ユーザID</td><td><asp:TextBox ID="txtUID" runat="server" /></td></tr>
        <tr><td>パスワード</td><td><asp:TextBox ID="txtPWD" runat="server" TextMode="Password" /></td></tr>
    </table>
    <asp:Button ID="ButtonLogin" runat="server" Text="ログイン" />
    <p><asp:Label ID="lblMsg" runat="server" ForeColor="Red" /></p>
</asp:Content>
