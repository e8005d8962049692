<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexReadDetail.aspx.vb" Inherits="VelvoMexReadDetail" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate><asp:Timer ID="Timer1" runat="server" Interval="60000" /></ContentTemplate>
    </asp:UpdatePanel>
    <p>
        <asp:Label ID="Label2" runat="server" Text="受信詳細" />
        <asp:Label ID="lblUID" runat="server" /> <asp:Label ID="lblName" runat="server" />
        <asp:Button ID="ButtonReturn2" runat="server" Text="戻る" />
        <asp:Button ID="ButtonLogOut2" runat="server" Text="ログアウト" />
    </p>
    <p>
        <asp:Label ID="lblResDone" runat="server" Visible="false" />
        <asp:Button ID="ButtonOK" runat="server" Text="OK" Visible="false" />
    </p>
    <table>
        <tr><td>送信者</td><td><asp:Label ID="lblSenderName" runat="server" /></td></tr>
        <tr><td>件名</td><td><asp:Label ID="lblSubject" runat="server" /></td></tr>
        <tr><td>内容</td><td><asp:TextBox ID="txtMessage" runat="server" TextMode="MultiLine" ReadOnly="true" Rows="8" Columns="60" /></td></tr>
        <tr><td>添付ファイル</td><td><asp:DropDownList ID="DDLSAttach" runat="server" />
            <asp:Button ID="ButtonAttachSave" runat="server" Text="保存" /></td></tr>
        <tr><td>返信添付ファイル</td><td><asp:DropDownList ID="DDLRAttach" runat="server" />
            <asp:Button ID="ButtonRAttachSave" runat="server" Text="保存" /></td></tr>
        <tr><td>閲覧期限</td><td><asp:Label ID="lblDispLimit" runat="server" /></td></tr>
        <tr><td>返信要求</td><td><asp:Label ID="lblResponse" runat="server" /></td></tr>
        <tr><td>返信日</td><td><asp:Label ID="lblResponseDate" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblRes" runat="server" Text="返信済添付ファイル" Visible="false" /></td>
            <td><asp:DropDownList ID="DDLRes" runat="server" Visible="false" /></td></tr>
        <tr><td>返信添付</td><td><input type="file" id="FileResAttach" runat="server" />
            <asp:Button ID="ButtonResAttach" runat="server" Text="追加" />
            <asp:DropDownList ID="DDLResAttach" runat="server" />
            <asp:Button ID="ButtonResAttachDel" runat="server" Text="削除" /></td></tr>
        <tr><td>返信内容</td><td><asp:TextBox ID="txtResponse" runat="server" TextMode="MultiLine" Rows="6" Columns="60" /></td></tr>
    </table>
    <asp:Button ID="ButtonResponse" runat="server" Text="返信" />
    <asp:Button ID="ButtonReturn" runat="server" Text="戻る" />
    <asp:Button ID="ButtonLogout" runat="server" Text="ログアウト" />
</asp:Content>
