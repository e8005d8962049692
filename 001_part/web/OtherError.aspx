<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="OtherError.aspx.vb" Inherits="OtherError" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <p>エラーが発生しました。</p>
    <p><asp:Label ID="lblMsg" runat="server" /></p>
    <a href="VelvoMexWebVersionLoginForUser.aspx">ログイン画面へ</a>
</asp:Content>
