''' <summary>
''' 格納データの統計表示
''' </summary>
Public Class FormStatDisp
    Inherits System.Windows.Forms.Form

    Private Sub FormStatDisp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Where As String = ""

        ' Clears earlier rows so that each load shows one row per item.
        DGVStat.Rows.Clear()
        ' Each StatAdd opens, counts and closes its own connection; an empty Where counts every
        ' record.
        StatAdd("セクション", "VelvoMex2", "SectionInfo", "")
        StatAdd("個別セクション", "VelvoMex2", "IndSectionInfo", "")
        StatAdd("利用者", "VelvoMex2", "UserInfo", "")
        ' Indented items count a subset of the row above by passing a Where condition on the same
        ' table.
        StatAdd("　うち廃止", "VelvoMex2", "UserInfo", "CloseMark = TRUE")
        StatAdd("伝達情報", "VelvoMex3", "DataInfo", "")
        StatAdd("　うち仮削除", "VelvoMex3", "DataInfo", "DelMark = TRUE")
        ' ExpireWhere fills Where with a condition built for the current time, and the next row
        ' counts the records that match it.
        SQLCreate.ExpireWhere(False, "", False, Now, Now, Where)
        StatAdd("　うち期限切れ", "VelvoMex3", "DataInfo", Where)
        StatAdd("添付ファイル", "VelvoMex3", "SAttachFile", "")
        StatAdd("返信用添付ファイル", "VelvoMex3", "RAttachFile", "")
        StatAdd("宛先", "VelvoMex4", "AddresseeInfo", "")
        StatAdd("返信", "VelvoMex4", "ResponseInfo", "")
        StatAdd("返信添付ファイル", "VelvoMex4", "ResponseAttachFile", "")
        StatAdd("ログ", "VelvoMex5", "LogFile", "")
        StatAdd("ログイン中", "VelvoMex6", "UserWorkTable", "")
        StatAdd("メール送信待ち", "VelvoMex8", "MailQueue", "")
    End Sub

    ' 表の件数を一行追加する
    Private Sub StatAdd(ByVal Item As String, ByVal DBName As String, ByVal TableName As String, ByVal Where As String)
        Dim Count As Integer

        ' The error numbers 970 to 972 are shared by every row; a failure ends the application.
        If DBOpen(cn1, DBName, "970") = False Then End
        If RecordCountGet(cn1, cmd1, dr1, DBName, TableName, Where, Count, "971") = False Then End
        If DBClose(cn1, "972") = False Then End
        DGVStat.Rows.Add(Item, Count.ToString)
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

End Class
