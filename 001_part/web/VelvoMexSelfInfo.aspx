<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexSelfInfo.aspx.vb" Inherits="VelvoMexSelfInfo" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <h2>ユーザ情報変更</h2>
    <table>
        <tr><td>ユーザID</td><td><asp:Label ID="lblUID" runat="server" /></td></tr>
        <tr><td>パスワード(変更する時)</td><td><asp:TextBox ID="txtPWD" runat="server" TextMode="Password" /></td></tr>
        <tr><td>パスワード(再入力)</td><td><asp:TextBox ID="txtPWD2" runat="server" TextMode="Password" /></td></tr>
        <tr><td>氏名</td><td><asp:TextBox ID="txtName" runat="server" /></td></tr>
        <tr><td>役割名</td><td><asp:TextBox ID="txtRole" runat="server" /></td></tr>
        <tr><td>生年月日(yyyymmdd)</td><td><asp:TextBox ID="txtDOB" runat="server" MaxLength="8" /></td></tr>
        <tr><td>住所</td><td><asp:TextBox ID="txtAddr" runat="server" /></td></tr>
        <tr><td>電話番号</td><td><asp:TextBox ID="txtTelNo" runat="server" /></td></tr>
        <tr><td>伝達情報受信通知アドレス</td><td><asp:TextBox ID="txtDAddr" runat="server" /></td></tr>
        <tr><td>返信情報受信通知アドレス</td><td><asp:TextBox ID="txtRAddr" runat="server" /></td></tr>
        <tr><td>質問</td><td><asp:DropDownList ID="DDLQuestion" runat="server">
            <asp:ListItem Value="-1" Text="選択してください" />
            <asp:ListItem Value="0" Text="ペットの名前" />
            <asp:ListItem Value="1" Text="母親の旧姓" />
            <asp:ListItem Value="2" Text="好きな食べ物" />
            <asp:ListItem Value="3" Text="嫌いな食べ物" />
            <asp:ListItem Value="4" Text="出身小学校" />
        </asp:DropDownList></td></tr>
        <tr><td>答え</td><td><asp:TextBox ID="txtAnswer" runat="server" /></td></tr>
        <tr><td>その他</td><td><asp:TextBox ID="txtFree" runat="server" /></td></tr>
    </table>
    <asp:Button ID="ButtonUpdate" runat="server" Text="変更" />
    <asp:Button ID="ButtonReturn" runat="server" Text="メニューへ" />
    <p><asp:Label ID="lblMsg" runat="server" ForeColor="Red" /></p>
</asp:Content>
