''' <summary>
''' Lets an administrator choose how send rights are assigned: per section (RightMethod True) or per
''' individual (False, selected by Rbn). On load, the stored setting is read and Rbn is checked when
''' it is False. On Set, after confirmation, the control record is re-read, the flag is taken from
''' Rbn, the record is written back, and a log entry is recorded with the administrator's UID and
''' name. Each handler opens and closes cn1 itself, and a failed open or close ends the application.
''' </summary>
Public Class FormRightMethod

    '************************************************************************
    '*  ボタン名      : [戻る]ボタン
    '*  処理内容      : 処理を中止します。
    '*  注意事項      : なし
    '************************************************************************
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        '自分の画面を閉じる
        Me.Close()

    End Sub
    '************************************************************************
    '*  ボタン名      : [設定]ボタン
    '*  処理内容      : 送信権限指定方法を変更する旨のメッセージを表示し、YESの場合、
    '*                  指定されている方法に変更し、NOの場合、処理を中止します。
    '*  注意事項      : なし
    '************************************************************************
    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        ' Answering No leaves the stored setting and the form untouched.
        If MsgBox(Msg204, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        If DBOpen(cn1, "VelvoMex1", "599") = False Then
            End
        End If
        '管理情報を読み込む
        Call ControlRead(ControlInfo)

        '管理情報にセット
        ControlInfo.RightMethod = True
        ' The flag starts as True (section-wise), so only a checked Rbn stores False (per-person).
        If Rbn.Checked = True Then
            ControlInfo.RightMethod = False
        End If
        '管理情報を更新
        Call ControlWrite(ControlInfo)

        If DBClose(cn1, "600") = False Then
            End
        End If

        '**********************************
        '*    ログ情報を設定し、出力する
        '**********************************
        'ログ情報をクリア
        Call LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1650"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        ' LogData1 records the new method as text, matching the flag just written.
        If ControlInfo.RightMethod = True Then
            LogFile.LogData1 = "セクション毎"
        Else
            LogFile.LogData1 = "個人毎"
        End If
        Call LogWrite(LogFile)

        ' The completion message appears only after the write and the log have finished.
        MsgBox(Msg205, vbOKOnly, Title1)

        '自分の画面を閉じる
        Me.Close()

    End Sub
    '************************************************************************
    '*  機能　    : フォームロード処理
    '************************************************************************
    Private Sub FormRightMethod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If DBOpen(cn1, "VelvoMex1", "605") = False Then
            End
        End If
        '管理情報を読み込む
        Call ControlRead(ControlInfo)

        '管理情報の送信権限指定方法に対応するラジオボタンをONにする
        If ControlInfo.RightMethod = False Then
            ' When the flag is True, no button is changed here, so the form's initial selection
            ' stands.
            Rbn.Checked = True
        End If

        If DBClose(cn1, "606") = False Then
            End
        End If
    End Sub
End Class
