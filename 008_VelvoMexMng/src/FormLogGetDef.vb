' Lets an administrator choose, for each operation type, whether it is logged, and stores that
' choice in the control information held in the database. On load, the form opens the connection
' cn1, reads ControlInfo through ControlRead, shows each flag on a pair of Y/N radio buttons and
' closes the connection again. The set button asks for confirmation, reopens the connection,
' rereads ControlInfo, overwrites the nineteen log flags from the Y buttons, saves them with
' ControlWrite and closes. It then records the change as an operation log entry whose data is a
' 19-character string of 0/1 flags. The cancel button only closes the form, so the database is
' left as it was.
Option Strict Off
Option Explicit On

''' <summary>
''' Load only moves a radio button away from the form's starting selection. Login, role and the
''' later flags select Y when True, while the password, Q&amp;A and the two notification address
''' flags select N when False. In the other case the button shown is whatever the form selected
''' initially. A failed DBOpen or DBClose in either handler ends the whole application at once
''' through End rather than returning.
''' </summary>
Public Class FormLogGetDef

    'サブルーチン　キャンセルボタンをクリックしたときの処理
    ' 
    '　機能：事前に入力していたデータを破棄し，処理を中止する．呼び元は，共通処理１．
    '  　
    '　備考：
    '　
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        '終了
        Me.Close()

    End Sub
    'サブルーチン　画面が読み込まれたときの処理
    ' 
    '　機能：DBを参照して，画面項目にデータを表示する．呼び元は，Windows(R) Form Designer generated code
    '  　
    '　備考：
    '　
    Private Sub FormLogGetDef_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'DBオープン
        If DBOpen(cn1, "VelvoMex1", "145") = False Then
            End '異常終了
        End If

        '統制情報の読み込み
        Call ControlRead(ControlInfo)

        'ログ取得設定フラグ
        'ログイン/ログアウト
        If ControlInfo.LogLoginout Then
            'ログ取得する
            RbLoginY.Checked = True
        End If
        'パスワード変更
        If ControlInfo.LogPWDChange = False Then
            'ログ取得しない
            RbPWDN.Checked = True
        End If
        'Q&A変更
        If ControlInfo.LogQAChange = False Then
            'ログ取得しない
            RbQAN.Checked = True
        End If
        '伝達情報受信通知アドレス変更
        If ControlInfo.LogDAddrChange = False Then
            'ログ取得しない
            RbDaN.Checked = True
        End If
        '返信情報受信通知アドレス変更
        If ControlInfo.LogRAddrChange = False Then
            'ログ取得しない
            RbRaN.Checked = True
        End If
        '役割名変更
        If ControlInfo.LogRoleChange Then
            'ログ取得する
            RbRoleY.Checked = True
        End If
        'その他Profile変更
        If ControlInfo.LogOtherProfileChange Then
            'ログ取得する
            RbProfileY.Checked = True
        End If
        '伝達情報送信
        If ControlInfo.LogSend Then
            'ログ取得する
            RbSendY.Checked = True
        End If
        '送信確認
        If ControlInfo.LogSendConfirm Then
            'ログ取得する
            RbSConfY.Checked = True
        End If
        '結果保存
        If ControlInfo.LogResultSave Then
            'ログ取得する
            RbResSaveY.Checked = True
        End If
        '添付返信結果保存
        If ControlInfo.LogAttachResultSave Then
            'ログ取得する
            RbResASaveY.Checked = True
        End If
        '送信取り消し
        If ControlInfo.LogSendCancel Then
            'ログ取得する
            RbSendCY.Checked = True
        End If
        '閲覧
        If ControlInfo.LogRead Then
            'ログ取得する
            RbReadY.Checked = True
        End If
        '単純添付保存
        If ControlInfo.LogAttachSave Then
            'ログ取得する
            RbAttachSaveY.Checked = True
        End If
        '返信添付保存
        If ControlInfo.LogResAttachSave Then
            'ログ取得する
            RbAttachResSaveY.Checked = True
        End If
        '単純返信
        If ControlInfo.LogResponse Then
            'ログ取得する
            RbResY.Checked = True
        End If
        '添付返信
        If ControlInfo.LogAttachResponse Then
            'ログ取得する
            RbResAttachY.Checked = True
        End If
        '期限切れデータ削除
        If ControlInfo.LogTimerDelete Then
            'ログ取得する
            RbExpireDelY.Checked = True
        End If
        '仮削除ユーザデータ本削除
        If ControlInfo.LogTimerDelDataDelete Then
            'ログ取得する
            RbDelY.Checked = True
        End If

        'DBクローズ
        If DBClose(cn1, "146") = False Then
            End '異常終了
        End If

    End Sub
    'サブルーチン　設定ボタンをクリックしたときの処理
    ' 
    '　機能：入力した情報を処理し，画面を閉じる．呼び元はWindows(R) Form Designer generated code
    '
    '　備考：
    '　
    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click
        ' Holds "0" or "1" for the single item currently being appended to wkData.
        Dim wkFlag As String    'フラグ
        ' Builds up one character per item, and the order of the appends below fixes each item's
        ' position in the string.
        Dim wkData As String    'ログデータ

        'メッセージボックスに表示
        Select Case MsgBox(Msg74, MsgBoxStyle.YesNo, Title1)
            ' Only No leaves here. With the YesNo style the only other result is Yes, which goes
            ' on to the save. Exiting before DBOpen means no connection is opened for a cancelled
            ' save.
            Case MsgBoxResult.No
                Exit Sub
        End Select

        'DBオープン
        If DBOpen(cn1, "VelvoMex1", "147") = False Then
            End '異常終了
        End If

        '統制情報の読み込み
        Call ControlRead(ControlInfo)

        'ログ取得設定フラグ
        '取得するでOKにする
        ControlInfo.LogLoginout = True
        ' Every flag starts True and is cleared below when its Y button is unchecked, so each flag
        ' ends True exactly when its Y button is checked. Because ControlInfo was just reread, all
        ' its other fields are written back as they were stored in the database.
        ControlInfo.LogPWDChange = True
        ControlInfo.LogQAChange = True
        ControlInfo.LogDAddrChange = True
        ControlInfo.LogRAddrChange = True
        ControlInfo.LogRoleChange = True
        ControlInfo.LogOtherProfileChange = True
        ControlInfo.LogSend = True
        ControlInfo.LogSendConfirm = True
        ControlInfo.LogResultSave = True
        ControlInfo.LogAttachResultSave = True
        ControlInfo.LogSendCancel = True
        ControlInfo.LogRead = True
        ControlInfo.LogAttachSave = True
        ControlInfo.LogResAttachSave = True
        ControlInfo.LogResponse = True
        ControlInfo.LogAttachResponse = True
        ControlInfo.LogTimerDelete = True
        ControlInfo.LogTimerDelDataDelete = True

        '選択してなかったら、取らないを入れる
        'ログイン/ログアウト
        If RbLoginY.Checked = False Then
            ' Testing the Y button rather than the N button means an item with neither button
            ' checked is saved as not logged.
            ControlInfo.LogLoginout = False
        End If
        'パスワード変更
        If RbPWDY.Checked = False Then
            ControlInfo.LogPWDChange = False
        End If
        'Q&A変更
        If RbQAY.Checked = False Then
            ControlInfo.LogQAChange = False
        End If
        '伝達情報受信通知アドレス変更
        If RbDaY.Checked = False Then
            ControlInfo.LogDAddrChange = False
        End If
        '返信情報受信通知アドレス変更
        If RbRaY.Checked = False Then
            ControlInfo.LogRAddrChange = False
        End If
        '役割名変更
        If RbRoleY.Checked = False Then
            ControlInfo.LogRoleChange = False
        End If
        'その他Profile変更
        If RbProfileY.Checked = False Then
            ControlInfo.LogOtherProfileChange = False
        End If
        '伝達情報送信
        If RbSendY.Checked = False Then
            ControlInfo.LogSend = False
        End If
        '送信確認
        If RbSConfY.Checked = False Then
            ControlInfo.LogSendConfirm = False
        End If
        '結果保存
        If RbResSaveY.Checked = False Then
            ControlInfo.LogResultSave = False
        End If
        '添付返信結果保存
        If RbResASaveY.Checked = False Then
            ControlInfo.LogAttachResultSave = False
        End If
        '送信取り消し
        If RbSendCY.Checked = False Then
            ControlInfo.LogSendCancel = False
        End If
        '閲覧
        If RbReadY.Checked = False Then
            ControlInfo.LogRead = False
        End If
        '単純添付保存
        If RbAttachSaveY.Checked = False Then
            ControlInfo.LogAttachSave = False
        End If
        '返信添付保存
        If RbAttachResSaveY.Checked = False Then
            ControlInfo.LogResAttachSave = False
        End If
        '単純返信
        If RbResY.Checked = False Then
            ControlInfo.LogResponse = False
        End If
        '添付返信
        If RbResAttachY.Checked = False Then
            ControlInfo.LogAttachResponse = False
        End If
        '期限切れデータ削除
        If RbExpireDelY.Checked = False Then
            ControlInfo.LogTimerDelete = False
        End If
        '仮削除ユーザデータ本削除
        If RbDelY.Checked = False Then
            ' The nineteenth and last flag; the flags from login down to here are in the same
            ' order as the characters appended to wkData later.
            ControlInfo.LogTimerDelDataDelete = False
        End If

        ' Called while cn1 is still open from the DBOpen above; the connection is closed only
        ' after this write.
        Call ControlWrite(ControlInfo)


        'DBクローズ
        If DBClose(cn1, "148") = False Then
            End '異常終了
        End If

        '操作ログ編集
        LogFunc.LogWkClear(LogFile)
        ' The log entry is filled only after ControlWrite has been called and the database closed,
        ' so a cancelled save produces no entry.
        LogFile.LogDate = Now
        LogFile.LogCode = "1530"
        ' The user fields come from AdminInfo, not from anything on this form.
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name

        'ログ取得する項目を１の固まり
        'ログデータが多いから、文字操作
        wkData = ""
        'フラグ登録
        'ログイン/ログアウト
        wkFlag = "0"
        ' Each block appends one character: "1" when the Y button is checked, otherwise "0".
        ' Resetting wkFlag to "0" before every test keeps a previous "1" from carrying over to the
        ' next item.
        If RbLoginY.Checked = True Then
            wkFlag = "1"
        End If
        ' Example: login Y, password Y and every other item N gives "11" followed by seventeen
        ' zeros, 19 characters in all.
        wkData = wkData & wkFlag
        'パスワード変更
        wkFlag = "0"
        If RbPWDY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        'Q&A変更
        wkFlag = "0"
        If RbQAY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '伝達情報受信通知アドレス変更
        wkFlag = "0"
        If RbDaY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '返信情報受信通知アドレス変更
        wkFlag = "0"
        If RbRaY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '役割名変更
        wkFlag = "0"
        ' The sixth character is role name change, and the seventh (next block) is other profile
        ' change.
        If RbRoleY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        'その他Profile変更
        wkFlag = "0"
        If RbProfileY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '伝達情報送信
        wkFlag = "0"
        ' From here the characters cover message operations: send, send confirmation, result
        ' saves, send cancel, reading, and attachment saves.
        If RbSendY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '送信確認
        wkFlag = "0"
        If RbSConfY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '結果保存
        wkFlag = "0"
        If RbResSaveY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '添付返信結果保存
        wkFlag = "0"
        If RbResASaveY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '送信取り消し
        wkFlag = "0"
        If RbSendCY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '閲覧
        wkFlag = "0"
        If RbReadY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '単純添付保存
        wkFlag = "0"
        If RbAttachSaveY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '返信添付保存
        wkFlag = "0"
        If RbAttachResSaveY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '単純返信
        wkFlag = "0"
        If RbResY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '添付返信
        wkFlag = "0"
        If RbResAttachY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '期限切れデータ削除
        wkFlag = "0"
        ' The last two characters cover the timer deletions: expired data, then final deletion of
        ' provisionally deleted user data.
        If RbExpireDelY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        '仮削除ユーザデータ本削除
        wkFlag = "0"
        If RbDelY.Checked = True Then
            wkFlag = "1"
        End If
        wkData = wkData & wkFlag
        ' The finished string is always exactly 19 characters, because every block appends exactly
        ' one character whatever the buttons show.
        LogFile.LogData1 = wkData

        'ログ書き込み
        Call LogWrite(LogFile)

        'メッセージボックスを表示
        MsgBox(Msg75, MsgBoxStyle.OkOnly, Title1)

        '画面を閉じる
        Me.Close()

    End Sub

End Class
