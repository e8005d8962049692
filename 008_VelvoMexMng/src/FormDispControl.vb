#Region " 説明 "
'********************************************************************************
' 機能      : 閲覧制限変更処理クラス
'
' 返り値    :
'
' 機能説明  : 閲覧制限変更処理
'
' 備考      :
'
'********************************************************************************
#End Region

''' <summary>
''' Lets the user view and change the view-restriction flag (DispControl) held in the shared
''' ControlInfo record. On load the form opens the database, reads ControlInfo, shows the flag in
''' the radio buttons and closes the connection. Set asks for confirmation, then reopens the
''' database, re-reads and rewrites the record, and writes a log entry with code 1510. A failed open
''' or close ends the whole application.
''' </summary>
Public Class FormDispControl

#Region " ボタンイベント処理 "

#Region " 処理終了ボタン押下 "
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Close()
    End Sub
#End Region

#End Region


#Region " フォームロード処理 "
    Private Sub FormDispControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RtnCode As Boolean

        'DBオープン関数呼び出し
        RtnCode = DBOpen(cn1, "VelvoMex1", "137")
        ' A False return stops the program with End, so no later step runs without a connection.
        If RtnCode = False Then
            End
        End If

        'コントロール情報を取得する
        Call ControlRead(ControlInfo)

        '閲覧制限を画面にセットする
        If ControlInfo.DispControl = True Then
            ' Only the True case is applied; when DispControl is False no button is touched, so
            ' the form's starting selection stays.
            Rby.Checked = True
        End If

        'DBクローズ関数呼び出し
        RtnCode = DBClose(cn1, "138")
        If RtnCode = False Then
            End
        End If

    End Sub
#End Region


#Region " 設定ボタン押下時 "
    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click
        Dim RtnCode As Boolean

        '閲覧制限変更の確認
        If MsgBox(Msg70, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        'DBオープン関数呼び出し
        RtnCode = DBOpen(cn1, "VelvoMex1", "139")
        If RtnCode = False Then
            End
        End If

        '閲覧制限を設定する
        Call ControlRead(ControlInfo)                       'コントロール情報を取得する
        ' Starting from True means restriction is on unless Rbn is checked, so with neither button
        ' checked the stored value becomes True.
        ControlInfo.DispControl = True                      'あり
        If Rbn.Checked = True Then
            ControlInfo.DispControl = False   'なし
        End If
        ' ControlInfo was re-read just above, so the other fields written back match the stored
        ' record rather than the copy from load time.
        Call ControlWrite(ControlInfo)                      'コントロール情報更新処理

        'DBクローズ関数呼び出し
        RtnCode = DBClose(cn1, "140")
        If RtnCode = False Then
            End
        End If

        'ログデータ作成
        Call LogWkClear(LogFile)                            'ログ個別情報初期化処理
        LogFile.LogDate = Now()
        LogFile.LogCode = "1510"                            '閲覧制御処理
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        ' The log text follows the value just written, not the radio button.
        If ControlInfo.DispControl = True Then
            LogFile.LogData1 = "制限する"
        Else
            LogFile.LogData1 = "制限しない"         'なし
        End If
        Call LogWrite(LogFile)                              'ログ書込み処理

        MsgBox(Msg71, MsgBoxStyle.OkOnly, Title1)            '完了メッセージ

        Close()

    End Sub
#End Region
End Class
