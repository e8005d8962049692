<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexAddressee.aspx.vb" Inherits="VelvoMexAddressee" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <p><asp:Label ID="Label2" runat="server" Text="宛先選択" /></p>
    <p>
        <asp:DropDownList ID="DDLSection" runat="server" />
        <asp:Button ID="ButtonSection" runat="server" Text="表示" />
    </p>
    <p><asp:Label ID="lblMsg" runat="server" ForeColor="Red" Visible="false" /></p>
    <asp:CheckBoxList ID="CBLUser" runat="server" />
    <asp:Button ID="ButtonOK" runat="server" Text="決定" />
    <asp:Button ID="ButtonReturn" runat="server" Text="戻る" />
</asp:Content>
