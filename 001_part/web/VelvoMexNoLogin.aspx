<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <p>ログインしていません。ログインして下さい。</p>
    <a href="VelvoMexWebVersionLoginForUser.aspx">ログイン画面へ</a>
</asp:Content>
