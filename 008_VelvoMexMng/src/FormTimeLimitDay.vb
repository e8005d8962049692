' Views and changes the time-limit day count stored in the control record. On load, the form opens
' the database, reads the control record into the shared ControlInfo and closes the database. It
' then preselects the combo entry that matches the stored value. Set asks for confirmation and
' requires a selection. It then rereads the control record, turns the chosen index into a day
' count, writes it back, and logs the new value with the user from AdminInfo.
Option Strict Off
Option Explicit On

Imports VelvoMexMng.DataArea
Imports VelvoMexMng.DBFunction

Public Class FormTimeLimitDay
    ''--------------------------------------------------------------------------------
    ''　機能：処理をキャンセルする
    ''　引数：sender　:オブジェクトの情報
    ''　　　：e　　　:イベント
    ''　戻値：なし
    ''--------------------------------------------------------------------------------
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        ' Closes the form without opening the database, so the stored limit stays unchanged.
        Me.Close()

    End Sub

    ''--------------------------------------------------------------------------------
    ''　機能：日数を確定する
    ''　引数：sender　:オブジェクトの情報
    ''　　　：e　　　:イベント
    ''　戻値：なし
    ''--------------------------------------------------------------------------------
    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        '確認メッセージ
        If MsgBox(Msg61, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then

            Exit Sub

        End If

        ' The selection is checked only after the user confirms, so answering Yes with no entry
        ' chosen (index -1) still shows Msg63 and exits.
        If cmbDay.SelectedIndex < 0 Then

            MsgBox(Msg63, MsgBoxStyle.OkOnly, Title1)
            Exit Sub

        End If

        'DB操作オープン
        If DBOpen(cn1, "VelvoMex1", "123") = False Then

            End

        End If

        'コントロールテーブル読込
        ControlRead(ControlInfo)

        ' Indices 0 to 11 map to 30-day steps: index 3 gives (3+1)*30 = 120. Any index of 12 or
        ' more stores 400, so the list's last entry breaks the 30-day pattern.
        If cmbDay.SelectedIndex < 12 Then

            ControlInfo.TimeLimit = (cmbDay.SelectedIndex + 1) * 30

        Else

            ControlInfo.TimeLimit = 400

        End If

        'コントロールテーブル更新
        ControlWrite(ControlInfo)

        'DB操作クローズ
        If DBClose(cn1, "124") = False Then

            End

        End If

        'ログ領域作成
        LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1450"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        ' Logs the value just written, so the log entry matches what ControlWrite received.
        LogFile.LogData1 = Format(ControlInfo.TimeLimit) ''コントロールテーブル：タイムリミット値
        'ログファイル書き込み
        LogWrite(LogFile)

        MsgBox(Msg62, , Title1)

        Me.Close()

    End Sub

    ''--------------------------------------------------------------------------------
    ''　機能：フォームロード
    ''　引数：sender　:オブジェクトの情報
    ''　　　：e　　　:イベント
    ''　戻値：なし
    ''--------------------------------------------------------------------------------
    Private Sub FormTimeLimitDay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'DB操作オープン
        If DBOpen(cn1, "VelvoMex1", "121") = False Then

            End

        End If

        'コントロールテーブル読込
        ControlRead(ControlInfo)

        'DB操作クローズ
        If DBClose(cn1, "122") = False Then

            End

        End If

        ' This reverses the Set mapping. A zero, negative or unlisted value leaves the combo
        ' unselected, so Set refuses to save until the user picks an entry.
        If ControlInfo.TimeLimit > 0 Then

            Select Case ControlInfo.TimeLimit

                Case 30
                    cmbDay.SelectedIndex = 0

                Case 60
                    cmbDay.SelectedIndex = 1

                Case 90
                    cmbDay.SelectedIndex = 2

                Case 120
                    cmbDay.SelectedIndex = 3

                Case 150
                    cmbDay.SelectedIndex = 4

                Case 180
                    cmbDay.SelectedIndex = 5

                Case 210
                    cmbDay.SelectedIndex = 6

                Case 240
                    cmbDay.SelectedIndex = 7

                Case 270
                    cmbDay.SelectedIndex = 8

                Case 300
                    cmbDay.SelectedIndex = 9

                Case 330
                    cmbDay.SelectedIndex = 10

                Case 360
                    cmbDay.SelectedIndex = 11

                Case 400
                    cmbDay.SelectedIndex = 12

            End Select

        End If

    End Sub

End Class
