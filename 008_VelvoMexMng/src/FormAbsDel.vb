' Lets an operator force-mark unlimited-retention records as deleted once their SRead date is
' older than a typed number of days, then purge them. The delete button validates the day count,
' opens the VelvoMex3 connection, counts the DataInfo rows matching the filter, and sets DelMark
' on each one. It then closes the connection and hands the same cutoff date to
' VelvoMexMng.DelMarkDataDelete2. Any failed DB call runs End, which terminates the whole
' application.
Option Strict On
Option Explicit On

Public Class FormAbsDel

    '****************************************************************************
    '*【機能】                                                                  *
    '* 　無期限データ強制削除処理。                                              *
    '****************************************************************************

    '戻るボタン・クリックイベント()
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    '削除ボタン・クリックイベント()
    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        ' Filled by DelMarkDataDelete2; per its header comment, True means no data.
        Dim Flag As Boolean
        Dim DataCount As Integer
        Dim Index As Integer
        Dim DataNo As Integer
        Dim sWhere As String
        Dim sSet As String
        Dim sWhere2 As String
        Dim Day As Integer
        Dim SRead2 As Date


        Try

            ' An empty or overflowing entry throws here and is reported with Msg63, since key
            ' filtering alone does not block pasted text.
            Day = Integer.Parse(Me.txtDay.Text)

            ' The day count must exceed ControlInfo.TimeLimit: with TimeLimit 30, entering 30 is
            ' rejected and 31 proceeds.
            If DataArea.ControlInfo.TimeLimit >= Day Then

                MsgBox(DataArea.Msg213, , DataArea.Title1)
                Return

            End If


        Catch ex As Exception
            MsgBox(DataArea.Msg63, MsgBoxStyle.OkOnly, DataArea.Title1)
            Return

        End Try


        ' DoEvents lets the wait cursor appear before the blocking database work.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()


        ' Cutoff is now minus the entered days; with 31 days, only rows read more than 31 days ago
        ' qualify.
        SRead2 = Now.AddDays(-Day)

        sWhere = "DelMark = FALSE AND InfiniteRead = TRUE AND SRead < #" & Format(SRead2) & "#"

        'DB操作（DataInfo）
        If Not DBFunction.DBOpen(DBFunction.cn3, "VelvoMex3", "653") Then
            End
        End If

        ' DataCount fixes how many passes the loop below makes.
        If Not DBFunction.RecordCountGet(DBFunction.cn3, DBFunction.cmd3, DBFunction.dr3, "VelvoMex3", "DataInfo", sWhere, DataCount, "654") Then
            End
        End If

        If DataCount > 0 Then

            ' DataNo is never advanced, because each updated row gets DelMark TRUE and so no
            ' longer matches sWhere's DelMark = FALSE filter.
            DataNo = 0

            For Index = 1 To DataCount

                'DB操作（DataInfo）
                If Not DBFunction.RecordGet(DBFunction.cn3, DBFunction.cmd3, DBFunction.dr3, "VelvoMex3", "DataInfo", sWhere, DataNo, "655") Then
                    End
                End If

                'データエリアへ格納
                DataAccess.DataInfoRead(DBFunction.dr3, DataArea.DataInfo)

                '削除マーク設定
                DataArea.DataInfo.DelMark = True

                'WHERE設定
                sWhere2 = "DataNo = " & DataArea.DataInfo.DataNo.ToString
                'SET設定
                sSet = "DelMark = TRUE"

                'DB操作（DataInfo）
                If Not DBFunction.RecordUpdate(DBFunction.cn3, DBFunction.cmd3, DBFunction.dr3, "VelvoMex3", "DataInfo", sWhere2, sSet, "", "656") Then
                    End
                End If

            Next


        End If

        'DB操作（DataInfo3）
        If Not DBFunction.DBClose(DBFunction.cn3, "671") Then
            End
        End If

        '******************************************************************
        '共通処理：削除ﾏｰｸデータの完全削除処理
        '【第１引数】（Boolean）   Fales：データ有り　True：データ無し
        '【第２引数】（String）    呼び出し元画面ID
        '【第３引数】（Boolean）   呼び出し元が無期限データの場合true
        '【第４引数】（Date）      呼び出し元が無期限データの場合SRead更新条件
        '******************************************************************
        VelvoMexMng.DelMarkDataDelete2(Flag, "1265", True, SRead2)

        ' Restored only after the purge, so the wait cursor covers both phases.
        Cursor.Current = Cursors.Default
        Application.DoEvents()

        If Flag Then

            MsgBox(DataArea.Msg39, , DataArea.Title1)

        End If

    End Sub
  

    '日数テキストボックス・キープレス・イベント
    Private Sub txtDay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDay.KeyPress

        ' 入力キーが数字またはBackspaceなら処理を継続
        Dim NumCheck As Boolean = Char.IsDigit(e.KeyChar) OrElse e.KeyChar = ControlChars.Back

        ' Suppressing every other key keeps txtDay to digits, with Backspace left for editing.
        If NumCheck = False Then
            e.Handled = True
        End If

    End Sub

End Class
