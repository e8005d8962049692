<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <p>ログアウトしました。</p>
    <a href="VelvoMexWebVersionLoginForUser.aspx">ログイン画面へ</a>
</asp:Content>
