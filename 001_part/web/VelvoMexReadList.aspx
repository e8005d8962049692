<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexReadList.aspx.vb" Inherits="VelvoMexReadList" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate><asp:Timer ID="Timer1" runat="server" Interval="60000" /></ContentTemplate>
    </asp:UpdatePanel>
    <p>
        <asp:Label ID="Label2" runat="server" Text="受信一覧" />
        <asp:Label ID="lblUID" runat="server" /> <asp:Label ID="lblName" runat="server" />
        <asp:Button ID="ButtonReturn2" runat="server" Text="戻る" />
        <asp:Button ID="ButtonLogOut2" runat="server" Text="ログアウト" />
    </p>
    <asp:GridView ID="GV" runat="server" AutoGenerateColumns="false">
        <Columns>
            <asp:BoundField DataField="Subject" HeaderText="件名" />
            <asp:BoundField DataField="Sender" HeaderText="送信者" />
            <asp:BoundField DataField="ERead" HeaderText="閲覧期限" />
            <asp:BoundField DataField="Warn" HeaderText="" />
            <asp:ButtonField CommandName="Detail" ButtonType="Button" Text="詳細" />
            <asp:BoundField DataField="Read" HeaderText="既読" />
            <asp:BoundField DataField="Response" HeaderText="返信" />
        </Columns>
    </asp:GridView>
    <p><asp:Label ID="lblError" runat="server" ForeColor="Red" Visible="false" /></p>
    <asp:Panel ID="PanelSort" runat="server">
        <asp:Label ID="Label1" runat="server" Text="並べ替え" />
        <asp:RadioButtonList ID="RBLSort" runat="server" RepeatDirection="Horizontal">
            <asp:ListItem Value="0" Selected="True">件名</asp:ListItem>
            <asp:ListItem Value="1">送信者</asp:ListItem>
            <asp:ListItem Value="2">閲覧期限</asp:ListItem>
        </asp:RadioButtonList>
        <asp:RadioButtonList ID="RBLOrder" runat="server" RepeatDirection="Horizontal">
            <asp:ListItem Value="0">降順</asp:ListItem>
            <asp:ListItem Value="1" Selected="True">昇順</asp:ListItem>
        </asp:RadioButtonList>
        <asp:Button ID="ButtonSort" runat="server" Text="並べ替え" />
    </asp:Panel>
    <asp:Button ID="ButtonReturn" runat="server" Text="戻る" />
    <asp:Button ID="ButtonLogout" runat="server" Text="ログアウト" />
</asp:Content>
