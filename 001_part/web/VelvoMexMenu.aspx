<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexMenu.aspx.vb" Inherits="VelvoMexMenu" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <p><asp:Label ID="lblUID" runat="server" /> <asp:Label ID="lblName" runat="server" /></p>
    <ul>
        <li><a href="VelvoMexSendList.aspx">送信一覧</a></li>
        <li><a href="VelvoMexReadList.aspx">受信一覧</a></li>
        <li><a href="VelvoMexSelfInfo.aspx">ユーザ情報変更</a></li>
    </ul>
    <asp:Button ID="ButtonLogout" runat="server" Text="ログアウト" />
</asp:Content>
