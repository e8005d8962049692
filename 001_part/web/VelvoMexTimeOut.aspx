<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexTimeOut.aspx.vb" Inherits="VelvoMexTimeOut" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <p><asp:Label ID="lblMsg" runat="server" Text="ログイン時間の制限を超えたため、ログアウトしました。" /></p>
    <asp:Button ID="ButtonReturn" runat="server" Text="ログイン画面へ" />
</asp:Content>
