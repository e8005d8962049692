<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/MP.master" CodeBehind="VelvoMexNew.aspx.vb" Inherits="VelvoMexNew" %>
<asp:Content ContentPlaceHolderID="CPH" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate><asp:Timer ID="Timer1" runat="server" Interval="60000" /></ContentTemplate>
    </asp:UpdatePanel>
    <p>
        <asp:Label ID="Label2" runat="server" Text="新規作成" />
        <asp:Label ID="lblUID" runat="server" /> <asp:Label ID="lblName" runat="server" />
        <asp:Button ID="ButtonReturn2" runat="server" Text="戻る" />
        <asp:Button ID="ButtonLogOut2" runat="server" Text="ログアウト" />
    </p>
    <p>
        <asp:Label ID="lblSendMsg" runat="server" Visible="false" />
        <asp:Button ID="ButtonOK" runat="server" Text="OK" Visible="false" />
        <asp:Button ID="ButtonCancel" runat="server" Text="キャンセル" Visible="false" />
    </p>
    <table>
        <tr><td>宛先</td><td>
            <asp:Button ID="ButtonAddressee" runat="server" Text="宛先選択" />
            <asp:GridView ID="GV" runat="server" AutoGenerateColumns="false">
                <Columns>
                    <asp:BoundField DataField="Section" HeaderText="セクション" />
                    <asp:BoundField DataField="Name" HeaderText="名前" />
                    <asp:ButtonField CommandName="Del" ButtonType="Button" Text="削除" />
                    <asp:BoundField DataField="Del" HeaderText="" />
                </Columns>
            </asp:GridView>
            <asp:Button ID="ButtonDel" runat="server" Text="削除実行" />
            <asp:CheckBox ID="ChkSect" runat="server" Text="所属セクション内のみ表示" Visible="false" />
        </td></tr>
        <tr><td>差出人</td><td><asp:DropDownList ID="DDLSender" runat="server" /></td></tr>
        <tr><td>件名</td><td><asp:TextBox ID="txtSubject" runat="server" Columns="60" /></td></tr>
        <tr><td>内容</td><td><asp:TextBox ID="txtMessage" runat="server" TextMode="MultiLine" Rows="8" Columns="60" /></td></tr>
        <tr><td>添付ファイル</td><td>
            <input type="file" id="FileAttach" runat="server" />
            <asp:Button ID="ButtonSAttach" runat="server" Text="添付" />
            <asp:DropDownList ID="DDLSAttach" runat="server" />
            <asp:Button ID="ButtonSAttachDel" runat="server" Text="添付削除" />
            <asp:Label ID="Label1" runat="server" Text="添付ファイルは使用できません。" Visible="false" />
        </td></tr>
        <tr><td>返信用添付ファイル</td><td>
            <input type="file" id="FileRAttach" runat="server" />
            <asp:Button ID="ButtonRAttach" runat="server" Text="添付" />
            <asp:DropDownList ID="DDLRAttach" runat="server" />
            <asp:Button ID="ButtonRAttachDel" runat="server" Text="添付削除" />
            <asp:Label ID="Label3" runat="server" Text="返信用添付ファイルは使用できません。" Visible="false" />
        </td></tr>
        <tr><td>返信方法</td><td>
            <asp:RadioButtonList ID="RBResponseMethod" runat="server" RepeatDirection="Horizontal">
                <asp:ListItem Value="0" Selected="True">返信不要</asp:ListItem>
                <asp:ListItem Value="1">返信要</asp:ListItem>
                <asp:ListItem Value="2">添付ファイルで返信要</asp:ListItem>
            </asp:RadioButtonList>
        </td></tr>
        <tr><td>閲覧開始日</td><td>
            <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
                <asp:Calendar ID="CalendarSRead" runat="server" />
                <asp:Label ID="lblSdateW" runat="server" ForeColor="Red" Text="日付を選択して下さい。" Visible="false" />
            </ContentTemplate></asp:UpdatePanel>
        </td></tr>
        <tr><td>閲覧期限</td><td>
            <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
                <asp:CheckBox ID="chkInfiniteRead" runat="server" Text="閲覧期限なし" />
                <asp:Calendar ID="CalendarERead" runat="server" />
                <asp:Label ID="lblEdateW" runat="server" ForeColor="Red" Text="日付を選択して下さい。" Visible="false" />
            </ContentTemplate></asp:UpdatePanel>
        </td></tr>
        <tr><td>警告開示日</td><td>
            <asp:UpdatePanel ID="UpdatePanel4" runat="server"><ContentTemplate>
                <asp:Calendar ID="CalendarWarningDate" runat="server" />
                <asp:Label ID="lblWdateW" runat="server" ForeColor="Red" Text="日付を選択して下さい。" Visible="false" />
            </ContentTemplate></asp:UpdatePanel>
        </td></tr>
        <tr><td>送信通知メール</td><td>
            <asp:RadioButtonList ID="RBMailNotice" runat="server" RepeatDirection="Horizontal">
                <asp:ListItem Value="0">する</asp:ListItem>
                <asp:ListItem Value="1" Selected="True">しない</asp:ListItem>
            </asp:RadioButtonList>
        </td></tr>
        <tr><td>返信受信メール通知</td><td>
            <asp:RadioButtonList ID="RBMailResRequest" runat="server" RepeatDirection="Horizontal">
                <asp:ListItem Value="0">する</asp:ListItem>
                <asp:ListItem Value="1" Selected="True">しない</asp:ListItem>
            </asp:RadioButtonList>
        </td></tr>
    </table>
    <asp:Button ID="ButtonSend" runat="server" Text="送信" />
    <asp:Button ID="ButtonReturn" runat="server" Text="戻る" />
    <asp:Button ID="ButtonLogout" runat="server" Text="ログアウト" />
</asp:Content>
