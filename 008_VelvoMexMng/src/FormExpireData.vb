#Region " 説明 "
'********************************************************************************
' 機能      : 期限切れデータ表示関係処理クラス
'
' 返り値    :
'
' 機能説明  : 期限切れデータ表示方法変更処理
'
' 備考      :
'
'********************************************************************************
#End Region

''' <summary>
''' Lets the user choose whether expired data is displayed, a flag (ExpireDateDisp) in the shared
''' ControlInfo record. Loading opens the database, reads ControlInfo, marks Rbn when display is off
''' and closes the connection. Set confirms first, then reopens the database, re-reads the record,
''' sets the flag from the buttons, writes it back and logs the change under code 1500. A failed
''' open or close ends the application through End.
''' </summary>
Public Class FormExpireData

#Region " ボタンイベント処理 "

#Region " 処理終了 "
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Close()
    End Sub
#End Region

#End Region


#Region " フォームロード処理 "
    Private Sub FormExpireData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RtnCode As Boolean

        'DBオープン関数呼び出し
        RtnCode = DBOpen(cn1, "VelvoMex1", "133")
        If RtnCode = False Then
            End
        End If

        'コントロール情報を取得する
        Call ControlRead(ControlInfo)

        '期限切れデータの表示方法を画面にセットする
        If ControlInfo.ExpireDateDisp = False Then
            ' Only the False case is applied; when display is on, the form's starting selection is
            ' left as is.
            Rbn.Checked = True
        End If

        'DBクローズ関数呼び出し
        RtnCode = DBClose(cn1, "134")
        If RtnCode = False Then
            End
        End If

    End Sub
#End Region


#Region " 設定ボタン押下時 "
    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click
        Dim RtnCode As Boolean

        '期限切れデータ表示方法変更の確認
        If MsgBox(Msg68, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        'DBオープン関数呼び出し
        RtnCode = DBOpen(cn1, "VelvoMex1", "135")
        If RtnCode = False Then
            End
        End If

        '期限切れデータの表示方法を設定する
        Call ControlRead(ControlInfo)                       'コントロール情報を取得する
        ' The default is True, so any state other than Rbn checked stores display on.
        ControlInfo.ExpireDateDisp = True                      'あり
        If Rbn.Checked = True Then
            ControlInfo.ExpireDateDisp = False   'なし
        End If
        ' Re-reading first keeps the other fields of the record as currently stored when it is
        ' rewritten.
        Call ControlWrite(ControlInfo)                      'コントロール情報更新処理

        'DBクローズ関数呼び出し
        RtnCode = DBClose(cn1, "136")
        If RtnCode = False Then
            End
        End If

        'ログデータ作成
        Call LogWkClear(LogFile)                            'ログ個別情報初期化処理
        LogFile.LogDate = Now()
        LogFile.LogCode = "1500"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        ' The log text reflects the value just written: あり when on, なし when off.
        If ControlInfo.ExpireDateDisp = True Then
            LogFile.LogData1 = "あり"
        Else
            LogFile.LogData1 = "なし"         'なし
        End If
        Call LogWrite(LogFile)                              'ログ書込み処理

        MsgBox(Msg69, MsgBoxStyle.OkOnly, Title1)            '完了メッセージ

        Close()

    End Sub
#End Region
End Class
