' Runs two kinds of database initialisation from a dialog: a full reset and a data-only reset,
' with a Cancel button that just closes the form. Both reset handlers reload the shared
' ControlInfo, refuse to run while ModeStatue is set, and ask for Yes/No confirmation. They then
' run their init routine, write control information back to the ControlInfo table of VelvoMex1
' through DBOpen, RecordUpdate and DBClose, and log the action under code "1310". A failing
' database step ends the whole application.
Option Strict On
Option Explicit On
Imports System.Windows.Forms
Public Class FormDBInit
    ''' <summary>
    ''' Quits the application when it finishes or when any step fails; only the mode check and a No
    ''' answer return to the form.
    ''' </summary>
    Private Sub ButtonAllInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllInit.Click
        Dim EvalVersion As Boolean
        Dim LisenseInfo1 As String
        Dim LisenseInfo2 As String
        Dim LisenseInfo3 As String
        Dim RegName As String
        Dim SQLOption As String

        'コントロール情報の取り出し
        Call ControlInfoReadAgain(ControlInfo)

        'モードの誤動作を防止する
        If ControlInfo.ModeStatue Then
            MsgBox(Msg32, , Title1)
            Exit Sub
        End If

        '実行の確認
        If MsgBox(Msg42, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        '評価状態を記録しておく。
        EvalVersion = ControlInfo.EvalVersion

        'ライセンス情報を記録しておく
        LisenseInfo1 = ControlInfo.LisenseInfo1
        LisenseInfo2 = ControlInfo.LisenseInfo2
        LisenseInfo3 = ControlInfo.LisenseInfo3
        RegName = ControlInfo.RegName

        '初期化
        If Not DBPerfectInit() Then
            End
        End If

        '評価版なら終了（すべての情報が消えるため）
        If Not EvalVersion Then
            '制御情報のコンテンツを取り出す
            Call ControlInfoReadAgain(ControlInfo)
            '評価対応
            ControlInfo.EvalVersion = EvalVersion
            'ライセンス情報を戻す
            ControlInfo.LisenseInfo1 = LisenseInfo1
            ControlInfo.LisenseInfo2 = LisenseInfo2
            ControlInfo.LisenseInfo3 = LisenseInfo3
            ControlInfo.RegName = RegName

            '制御情報の更新
            '新しい内容に更新する
            SQLOption = ""
            ' SQLOption starts empty and is built from the restored ControlInfo, then passed to
            ' RecordUpdate.
            Call SQLCreate.ControlInfoValues(SQLOption)
            '管理データベースのオープン
            If Not DBOpen(cn1, "VelvoMex1", "544") Then
                End
            End If
            '更新
            If Not RecordUpdate(cn1, cmd1, dr1, _
                                "VelvoMex1", "ControlInfo", "", "", SQLOption, "545") Then
                End
            End If
            'クローズ
            If Not DBClose(cn1, "546") Then
                End
            End If
        End If

        'ログ出力（共通）
        Call LogWkClear(LogFile)
        LogFile.LogDate = Now            '記録日時 Format(Now, "yyyy/mm/dd hh:nn:ss")
        LogFile.LogCode = "1310"         'VB.NET
        LogFile.UID = AdminInfo.UID      '管理者UID（ログイン)
        LogFile.Name = AdminInfo.Name    '管理者氏名（ログイン)
        LogFile.LogData1 = "All"         '内容
        Call LogWrite(LogFile)

        '公開
        MsgBox(Msg39, , Title1)
        End

    End Sub

    ''' <summary>
    ''' Unlike the full reset, this one leaves the application running after success.
    ''' </summary>
    Private Sub ButtonDataInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDataInit.Click
        Dim SQLOption As String

        'コントロール情報の取り出し
        Call ControlInfoReadAgain(ControlInfo)

        'モードの誤動作を防止する
        If ControlInfo.ModeStatue Then
            MsgBox(Msg32, , Title1)
            Exit Sub
        End If

        '実行の確認
        If MsgBox(Msg43, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        'データの初期化
        If Not DBDataInit() Then
            End
        End If

        'データベース更新　制御情報の復元を行なう
        'SQL文の作成

        SQLOption = ""
        '評価解除対応
        ControlInfo.EvalCount = 0
        Call SQLCreate.ControlInfoValues(SQLOption)
        '管理データベースのオープン
        If Not DBOpen(cn1, "VelvoMex1", "547") Then
            End
        End If
        '更新
        If Not RecordUpdate(cn1, cmd1, dr1, _
                            "VelvoMex1", "ControlInfo", "", "", SQLOption, "548") Then
            End
        End If
        'クローズ
        If Not DBClose(cn1, "549") Then
            End
        End If

        'ログ出力（共通）
        Call LogWkClear(LogFile)
        LogFile.LogDate = Now            '記録日時 Format(Now, "yyyy/mm/dd hh:nn:ss")
        LogFile.LogCode = "1310"         'VB.NET
        LogFile.UID = AdminInfo.UID      '管理者UID（ログイン)
        LogFile.Name = AdminInfo.Name    '管理者氏名（ログイン)
        LogFile.LogData1 = "Data"         '内容
        Call LogWrite(LogFile)

        '公開
        MsgBox(Msg39, , Title1)

    End Sub

    ''' <summary>
    ''' Closes the dialog without touching the database.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub
End Class
