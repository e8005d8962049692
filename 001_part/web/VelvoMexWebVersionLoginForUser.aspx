<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexWebVersionLoginForUser.aspx.vb" Inherits="VelvoMexWebVersionLoginForUser" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <h2>VelvoMex ログイン</h2>
    <table>
        <tr><td>ユーザID</td><td><asp:TextBox ID="txtUID" runat="server" /></td></tr>
        <tr><td>パスワード</td><td><asp:TextBox ID="txtPWD" runat="server" TextMode="Password" /></td></tr>
    </table>
    <asp:Button ID="ButtonLogin" runat="server" Text="ログイン" />
    <p><asp:Label ID="lblMsg" runat="server" ForeColor="Red" /></p>
    <h3>パスワードを忘れた時</h3>
    <table>
        <tr><td>質問</td><td><asp:DropDownList ID="DDLQuestion" runat="server">
            <asp:ListItem Value="-1" Text="選択してください" />
            <asp:ListItem Value="0" Text="ペットの名前" />
            <asp:ListItem Value="1" Text="母親の旧姓" />
            <asp:ListItem Value="2" Text="好きな食べ物" />
            <asp:ListItem Value="3" Text="嫌いな食べ物" />
            <asp:ListItem Value="4" Text="出身小学校" />
        </asp:DropDownList></td></tr>
        <tr><td>答え</td><td><asp:TextBox ID="txtAnswer" runat="server" /></td></tr>
    </table>
    <asp:Button ID="ButtonPWDSend" runat="server" Text="パスワードをメールで受け取る" />
    <p><asp:HyperLink ID="HyperLinkSelfEntry" runat="server" NavigateUrl="VelvoMexSelfEntry.aspx" Text="ユーザ登録" /></p>
</asp:Content>
