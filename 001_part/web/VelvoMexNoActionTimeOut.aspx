<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexNoActionTimeOut.aspx.vb" Inherits="VelvoMexNoActionTimeOut" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <p><asp:Label ID="lblMsg" runat="server" Text="一定時間操作がなかったため、ログアウトしました。" /></p>
    <asp:Button ID="ButtonReturn" runat="server" Text="ログイン画面へ" />
</asp:Content>
