<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexSendDetail.aspx.vb" Inherits="VelvoMexSendDetail" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate><asp:Timer ID="Timer1" runat="server" Interval="60000" /></ContentTemplate>
    </asp:UpdatePanel>
    <p>
        <asp:Label ID="Label2" runat="server" Text="送信詳細" />
        <asp:Label ID="lblUID" runat="server" /> <asp:Label ID="lblName" runat="server" />
        <asp:Button ID="ButtonReturn2" runat="server" Text="戻る" />
        <asp:Button ID="ButtonLogOut2" runat="server" Text="ログアウト" />
    </p>
    <asp:GridView ID="GV" runat="server" AutoGenerateColumns="false">
        <Columns>
            <asp:BoundField DataField="Addressee" HeaderText="宛先" />
            <asp:BoundField DataField="FirstReadDate" HeaderText="初回閲覧日" />
            <asp:BoundField DataField="LastReadDate" HeaderText="最新閲覧日" />
            <asp:BoundField DataField="ResponseDate" HeaderText="返信日" />
            <asp:ButtonField CommandName="Message" ButtonType="Button" Text="返信文" />
            <asp:ButtonField CommandName="ResSave" ButtonType="Button" Text="返信添付" />
        </Columns>
    </asp:GridView>
    <p>
        <asp:Label ID="lblMsg" runat="server" Visible="false" /><br />
        <asp:TextBox ID="txtMsg" runat="server" TextMode="MultiLine" ReadOnly="true" Rows="5" Columns="60" Visible="false" />
        <asp:Button ID="ButtonClose" runat="server" Text="閉じる" Visible="false" />
    </p>
    <p>
        <asp:DropDownList ID="DDLSave" runat="server" Visible="false" />
        <asp:Button ID="ButtonResSave" runat="server" Text="保存" Visible="false" />
        <asp:Button ID="ButtonResSaveCancel" runat="server" Text="閉じる" Visible="false" />
    </p>
    <table>
        <tr><td>差出人</td><td><asp:Label ID="lblSenderName" runat="server" /></td></tr>
        <tr><td>件名</td><td><asp:Label ID="lblSubject" runat="server" /></td></tr>
        <tr><td>内容</td><td><asp:TextBox ID="txtMessage" runat="server" TextMode="MultiLine" ReadOnly="true" Rows="8" Columns="60" /></td></tr>
        <tr><td>添付ファイル</td><td><asp:DropDownList ID="DDLSAttach" runat="server" /></td></tr>
        <tr><td>返信用添付ファイル</td><td><asp:DropDownList ID="DDLRAttach" runat="server" /></td></tr>
        <tr><td>閲覧開始日</td><td><asp:Label ID="lblDispDate" runat="server" /></td></tr>
        <tr><td>閲覧期限</td><td><asp:Label ID="lblDispLimit" runat="server" /></td></tr>
        <tr><td>警告開示日</td><td><asp:Label ID="lblWarning" runat="server" /></td></tr>
        <tr><td>返信</td><td><asp:Label ID="lblResponse" runat="server" /></td></tr>
        <tr><td>送信通知メール</td><td><asp:Label ID="lblMailNotice" runat="server" /></td></tr>
        <tr><td>返信受信メール通知</td><td><asp:Label ID="lblMailResRequest" runat="server" /></td></tr>
    </table>
    <p>
        <asp:TextBox ID="txtSave" runat="server" Columns="50" />
        <asp:Button ID="ButtonSave" runat="server" Text="結果をCSVで保存" />
    </p>
    <asp:Button ID="ButtonReturn" runat="server" Text="戻る" />
    <asp:Button ID="ButtonLogout" runat="server" Text="ログアウト" />
</asp:Content>
