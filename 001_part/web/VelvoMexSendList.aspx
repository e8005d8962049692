<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexSendList.aspx.vb" Inherits="VelvoMexSendList" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate><asp:Timer ID="Timer1" runat="server" Interval="60000" /></ContentTemplate>
    </asp:UpdatePanel>
    <p>
        <asp:Label ID="Label2" runat="server" Text="送信一覧" />
        <asp:Label ID="lblUID" runat="server" /> <asp:Label ID="lblName" runat="server" />
        <asp:Button ID="ButtonNew" runat="server" Text="新規作成" />
        <asp:Button ID="ButtonReturn2" runat="server" Text="戻る" />
        <asp:Button ID="ButtonLogOut2" runat="server" Text="ログアウト" />
    </p>
    <p>
        <asp:Label ID="lblEvalError" runat="server" ForeColor="Red" Visible="false" />
        <asp:Button ID="ButtonAccept" runat="server" Text="了解" Visible="false" />
        <asp:Label ID="lblNoAddressee" runat="server" ForeColor="Red" Visible="false" Text="選択された伝達情報には宛先が一つもありません。削除された可能性があります。" />
        <asp:Button ID="ButtonCancel" runat="server" Text="閉じる" Visible="false" />
    </p>
    <asp:GridView ID="GV" runat="server" AutoGenerateColumns="false">
        <Columns>
            <asp:BoundField DataField="Subject" HeaderText="件名" />
            <asp:BoundField DataField="DispDate" HeaderText="閲覧開始日" />
            <asp:BoundField DataField="DispLimit" HeaderText="閲覧期限" />
            <asp:BoundField DataField="Warn" HeaderText="" />
            <asp:ButtonField CommandName="DetailDisp" ButtonType="Button" Text="詳細" />
            <asp:ButtonField CommandName="Del" ButtonType="Button" Text="削除" />
            <asp:BoundField DataField="Del" HeaderText="" />
        </Columns>
    </asp:GridView>
    <asp:Panel ID="PanelSort" runat="server">
        <asp:Label ID="Label1" runat="server" Text="並べ替え" />
        <asp:RadioButtonList ID="RBLSort" runat="server" RepeatDirection="Horizontal">
            <asp:ListItem Value="0">件名</asp:ListItem>
            <asp:ListItem Value="1" Selected="True">閲覧開始日</asp:ListItem>
            <asp:ListItem Value="2">閲覧期限</asp:ListItem>
        </asp:RadioButtonList>
        <asp:RadioButtonList ID="RBLOrder" runat="server" RepeatDirection="Horizontal">
            <asp:ListItem Value="0" Selected="True">降順</asp:ListItem>
            <asp:ListItem Value="1">昇順</asp:ListItem>
        </asp:RadioButtonList>
        <asp:Button ID="ButtonSort" runat="server" Text="並べ替え" />
    </asp:Panel>
    <asp:Button ID="ButtonDelete" runat="server" Text="削除実行" />
    <asp:Button ID="ButtonRetrun" runat="server" Text="戻る" />
    <asp:Button ID="ButtonLogout" runat="server" Text="ログアウト" />
</asp:Content>
