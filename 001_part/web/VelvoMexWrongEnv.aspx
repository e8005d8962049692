<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="Mod68_VelvoMexWrongEnv.aspx.vb" Inherits="VelvoMexWrongEnv" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <asp:Label ID="Label1" runat="server" Text="ご使用の環境ではVelvoMexをご利用になれません。" />
</asp:Content>
