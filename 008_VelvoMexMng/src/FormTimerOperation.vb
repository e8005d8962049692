''' <summary>
''' Lets an administrator view and change the timer operation settings (time choice, day choice and
''' retry count) kept in the shared DataArea.ControlInfo record. On load it reads the record from
''' the database and maps the stored codes onto the time combo, the day radio buttons and the retry
''' combo. The Set button reverses those mappings, rereads the record, writes it back, then writes
''' one log entry for each setting that changed, tagged with the admin's UID and name. The database
''' is opened and closed around each read or write, and a failed open or close ends the whole
''' application with End.
''' </summary>
Public Class FormTimerOperation

    '中止処理
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Closes without writing anything, so the stored control information stays as it was.
        Me.Close()
    End Sub

    'フォームロード処理
    Private Sub FormTimerOperation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'DB操作オープン
        If DBFunction.DBOpen(DBFunction.cn1, "VelvoMex1", "129") = False Then
            End
        End If

        'コントロール情報テーブル読込み
        DataAccess.ControlRead(DataArea.ControlInfo)

        'DBクローズ
        If DBFunction.DBClose(DBFunction.cn1, "130") = False Then
            End
        End If


        'タイマオペレーションデータ表示
        'タイマオペレーション処理時刻
        cmbTime.SelectedIndex = DataArea.ControlInfo.TimerOperationTime

        'タイマオペレーション処理日
        If DataArea.ControlInfo.TimerOperationDay = 0 Then
            ' Stored day codes are 0 for every day and 1 to 7 for Sunday to Saturday. Any other
            ' value leaves the radio buttons as designed.
            RbEvery.Checked = True
        End If
        If DataArea.ControlInfo.TimerOperationDay = 1 Then
            RbSun.Checked = True
        End If
        If DataArea.ControlInfo.TimerOperationDay = 2 Then
            RbMon.Checked = True
        End If
        If DataArea.ControlInfo.TimerOperationDay = 3 Then
            RbTue.Checked = True
        End If
        If DataArea.ControlInfo.TimerOperationDay = 4 Then
            RbWed.Checked = True
        End If
        If DataArea.ControlInfo.TimerOperationDay = 5 Then
            RbThu.Checked = True
        End If
        If DataArea.ControlInfo.TimerOperationDay = 6 Then
            RbFri.Checked = True
        End If
        If DataArea.ControlInfo.TimerOperationDay = 7 Then
            RbSat.Checked = True
        End If

        'タイマオペレーションリトライ回数
        If DataArea.ControlInfo.TimerOperationRetry = 1 Then
            ' Retry counts map to combo indexes in order: 1, 5, 10, 15, 20, 30, 40, 50, 60 become
            ' 0 to 8. A stored count outside this list leaves nothing selected, so Set will then
            ' stop at the retry check.
            cmbRetry.SelectedIndex = 0
        End If
        If DataArea.ControlInfo.TimerOperationRetry = 5 Then
            cmbRetry.SelectedIndex = 1
        End If
        If DataArea.ControlInfo.TimerOperationRetry = 10 Then
            cmbRetry.SelectedIndex = 2
        End If
        If DataArea.ControlInfo.TimerOperationRetry = 15 Then
            cmbRetry.SelectedIndex = 3
        End If
        If DataArea.ControlInfo.TimerOperationRetry = 20 Then
            cmbRetry.SelectedIndex = 4
        End If
        If DataArea.ControlInfo.TimerOperationRetry = 30 Then
            cmbRetry.SelectedIndex = 5
        End If
        If DataArea.ControlInfo.TimerOperationRetry = 40 Then
            cmbRetry.SelectedIndex = 6
        End If
        If DataArea.ControlInfo.TimerOperationRetry = 50 Then
            cmbRetry.SelectedIndex = 7
        End If
        If DataArea.ControlInfo.TimerOperationRetry = 60 Then
            cmbRetry.SelectedIndex = 8
        End If

    End Sub


    '設定処理
    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        'メッセージ表示(変更してよろしいですか)
        If MsgBox(DataArea.Msg66, MsgBoxStyle.YesNo, DataArea.Title1) = MsgBoxResult.No Then
            ' Declining the confirmation returns before any validation or database access.
            Exit Sub
        End If

        '時刻未選択チェック
        If cmbTime.SelectedIndex < 0 Then
            'メッセージ表示(入力項目選択されていません。)
            MsgBox(DataArea.Msg63, vbOKOnly, DataArea.Title1)
            ' SelectedIndex is stored directly as the time code, so a missing selection must stop
            ' the save.
            Exit Sub
        End If

        'リトライ未選択チェック
        If cmbRetry.SelectedIndex < 0 Then
            'メッセージ表示(入力項目選択されていません。)
            MsgBox(DataArea.Msg63, vbOKOnly, DataArea.Title1)
            ' This can happen when Load met a retry count outside the mapped list.
            Exit Sub
        End If

        'DB操作オープン
        If DBFunction.DBOpen(DBFunction.cn1, "VelvoMex1", "131") = False Then
            End
        End If

        'コントロール情報テーブル読込み
        DataAccess.ControlRead(DataArea.ControlInfo)

        '変更前の値を保存
        Dim wk_ControlInfo As DataArea.ControlInfo_STR = DataArea.ControlInfo

            'タイマオペレーション処理時刻
            DataArea.ControlInfo.TimerOperationTime = cmbTime.SelectedIndex

            'タイマオペレーション処理日
            If RbEvery.Checked = True Then
                ' Same encoding as Load: 0 for every day, 1 for Sunday to 7 for Saturday.
                DataArea.ControlInfo.TimerOperationDay = 0
            End If
            If RbSun.Checked = True Then
                DataArea.ControlInfo.TimerOperationDay = 1
            End If
            If RbMon.Checked = True Then
                DataArea.ControlInfo.TimerOperationDay = 2
            End If
            If RbTue.Checked = True Then
                DataArea.ControlInfo.TimerOperationDay = 3
            End If
            If RbWed.Checked = True Then
                DataArea.ControlInfo.TimerOperationDay = 4
            End If
            If RbThu.Checked = True Then
                DataArea.ControlInfo.TimerOperationDay = 5
            End If
            If RbFri.Checked = True Then
                DataArea.ControlInfo.TimerOperationDay = 6
            End If
            If RbSat.Checked = True Then
                DataArea.ControlInfo.TimerOperationDay = 7
            End If

            'タイマオペレーションリトライ回数
            If cmbRetry.SelectedIndex = 0 Then
                ' Inverse of the Load mapping. For example, index 3 stores 15.
                DataArea.ControlInfo.TimerOperationRetry = 1
            End If
            If cmbRetry.SelectedIndex = 1 Then
                DataArea.ControlInfo.TimerOperationRetry = 5
            End If
            If cmbRetry.SelectedIndex = 2 Then
                DataArea.ControlInfo.TimerOperationRetry = 10
            End If
            If cmbRetry.SelectedIndex = 3 Then
                DataArea.ControlInfo.TimerOperationRetry = 15
            End If
            If cmbRetry.SelectedIndex = 4 Then
                DataArea.ControlInfo.TimerOperationRetry = 20
            End If
            If cmbRetry.SelectedIndex = 5 Then
                DataArea.ControlInfo.TimerOperationRetry = 30
            End If
            If cmbRetry.SelectedIndex = 6 Then
                DataArea.ControlInfo.TimerOperationRetry = 40
            End If
            If cmbRetry.SelectedIndex = 7 Then
                DataArea.ControlInfo.TimerOperationRetry = 50
            End If
            If cmbRetry.SelectedIndex = 8 Then
                DataArea.ControlInfo.TimerOperationRetry = 60
            End If

        'コントロール情報テーブル書込み
        DataAccess.ControlWrite(DataArea.ControlInfo)

        'DBクローズ
        If DBFunction.DBClose(DBFunction.cn1, "132") = False Then
            End
        End If

        'ログ出力
        LogFunc.LogWkClear(DataArea.LogFile)
        ' Day value for the log uses a different scale from the stored code. Sunday is 0 and
        ' Saturday is 6, and every day is also logged as 0. For example, Wednesday is stored as 4
        ' but logged as 3.
        Dim wk_dayOfWeek As Integer
        ' Taken once so every log entry from this save carries the same timestamp.
        Dim wk_date As Date = Now

        '時刻が変更された場合
        If wk_ControlInfo.TimerOperationTime <> cmbTime.SelectedIndex Then
            ' DataArea.LogFile is a shared work record, so it is cleared before each entry to keep
            ' fields from the previous entry out of this one.
            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = wk_date
            DataArea.LogFile.LogCode = "1470"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            ' Compared by index, but logged as the combo item's display text.
            DataArea.LogFile.LogData1 = Format(cmbTime.SelectedItem)
            LogFunc.LogWrite(DataArea.LogFile)
        End If

        '処理日が変更された場合
        If RbEvery.Checked = True Then
            wk_dayOfWeek = 0
        End If
        If RbSun.Checked = True Then
            wk_dayOfWeek = 0
        End If
        If RbMon.Checked = True Then
            wk_dayOfWeek = 1
        End If
        If RbTue.Checked = True Then
            wk_dayOfWeek = 2
        End If
        If RbWed.Checked = True Then
            wk_dayOfWeek = 3
        End If
        If RbThu.Checked = True Then
            wk_dayOfWeek = 4
        End If
        If RbFri.Checked = True Then
            wk_dayOfWeek = 5
        End If
        If RbSat.Checked = True Then
            wk_dayOfWeek = 6
        End If

        ' Compares the value read before editing with the newly assigned code, so reselecting the
        ' same day writes no entry.
        If wk_ControlInfo.TimerOperationDay <> DataArea.ControlInfo.TimerOperationDay Then
            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = wk_date
            DataArea.LogFile.LogCode = "1480"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = Format(wk_dayOfWeek)
            LogFunc.LogWrite(DataArea.LogFile)
        End If

        'リトライ回数が変更された場合
        If cmbRetry.SelectedIndex >= 0 Then
            ' Relies on the retry combo's item text being the plain count. For example, "15"
            ' parses to 15 and is compared with the stored count. Non-numeric text would make
            ' Integer.Parse throw.
            If wk_ControlInfo.TimerOperationRetry <> Integer.Parse(CStr(cmbRetry.SelectedItem)) Then
                LogFunc.LogWkClear(DataArea.LogFile)
                DataArea.LogFile.LogDate = wk_date
                DataArea.LogFile.LogCode = "1490"
                DataArea.LogFile.UID = DataArea.AdminInfo.UID
                DataArea.LogFile.Name = DataArea.AdminInfo.Name
                ' The text logged is the same item text that was just parsed.
                DataArea.LogFile.LogData1 = CStr(cmbRetry.SelectedItem)
                LogFunc.LogWrite(DataArea.LogFile)
            End If
        End If

        ' Shown only after the write and all log entries are done.
        MsgBox(DataArea.Msg67, MsgBoxStyle.OkOnly, DataArea.Title1)

        ' Closing here means a later Load rereads the saved values from the database.
        Me.Close()

    End Sub
End Class
