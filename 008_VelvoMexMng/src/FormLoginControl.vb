''' <summary>
''' Toggles the shared login-restriction state kept in the ControlInfo record between an online mode
''' and a login-restricted mode. Both buttons first reload ControlInfo, check its ModeStatue and
''' LoginControl flags, confirm with the user, write the changed flags back through ControlWrite on
''' cn1, call ProcessFork with the executable path Dvn built at load, and log the action under code
''' 1340. Any DBOpen or DBClose failure ends the whole application through End.
''' </summary>
Public Class FormLoginControl

    Dim Dvn As String

    Private Sub ButtonLogIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogIn.Click

        ' Reloads the record so the decision below uses the stored flags rather than a stale copy.
        ControlInfoReadAgain(ControlInfo)

        If ControlInfo.ModeStatue = False Then 'オープン状態
            If MsgBox(Msg46, vbYesNo) = vbNo Then
                Exit Sub
            End If
        Else
            'クローズ状態
            If ControlInfo.LoginControl Then
                'すでにログイン制限中
                If MsgBox(Msg119, vbYesNo, Title1) = vbYes Then
                    '制限開放
                    ProcessFork(False, Dvn, Timer2Pro)
                Else
                    ' Declining leaves the restriction and the stored record untouched.
                    Exit Sub
                End If

                ' Re-reads after ProcessFork so the flags set below start from the latest stored
                ' values, not the copy read before the prompt.
                ControlInfoReadAgain(ControlInfo)

            Else
                ' Closed mode with no restriction active leaves nothing to lift.
                Exit Sub
            End If
        End If

        ' Every path that reaches here ends with LoginControl False and ModeStatue True.
        ControlInfo.LoginControl = False
        ControlInfo.ModeStatue = True

        ' コントロール情報の書き戻し
        If Not DBOpen(cn1, "VelvoMex1", "550") Then End
        ControlWrite(ControlInfo)
        If Not DBClose(cn1, "551") Then End

        '------------------------------------------------------------
        ' Logging【制御】
        '------------------------------------------------------------
        LogWkClear(LogFile)
        'ログ情報設定
        LogFile.LogDate = Now                           'ログ発生日時
        LogFile.LogCode = "1340"                        'ログコード
        LogFile.UID = AdminInfo.UID                     '操作者UID
        LogFile.Name = AdminInfo.Name                   '操作者名
        LogFile.LogData1 = "Online"                     'ログデータ１
        LogWrite(LogFile)


        MsgBox(Msg48, MsgBoxStyle.OkOnly, Title1)

    End Sub

    ''' <summary>
    ''' Only acts in the ModeStatue True mode with no restriction already active; otherwise it
    ''' returns silently.
    ''' </summary>
    Private Sub ButtonNoLogIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNoLogIn.Click

        ControlInfoReadAgain(ControlInfo)

        If Not ControlInfo.ModeStatue Then Exit Sub


        If ControlInfo.LoginControl = True Then Exit Sub            'ログイン制限中

        ' オフライン確認
        If MsgBox(Msg47, vbYesNo) = vbNo Then
            Exit Sub
        End If

        ' The flag is written before ProcessFork(True) runs.
        ControlInfo.LoginControl = True

        ' コントロール情報の書き戻し
        If Not DBOpen(cn1, "VelvoMex1", "552") Then End
        ControlWrite(ControlInfo)
        If Not DBClose(cn1, "553") Then End

        ProcessFork(True, Dvn, Timer2Pro)

        '------------------------------------------------------------
        ' Logging【制御】
        '------------------------------------------------------------
        LogWkClear(LogFile)
        'ログ情報設定
        LogFile.LogDate = Now                           'ログ発生日時
        LogFile.LogCode = "1340"                        'ログコード
        LogFile.UID = AdminInfo.UID                     '操作者UID
        LogFile.Name = AdminInfo.Name                   '操作者名
        LogFile.LogData1 = "Ofline Request"             'ログデータ１
        LogWrite(LogFile)

        MsgBox(Msg49, MsgBoxStyle.OkOnly, Title1)

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Dvn is only set here, so both button handlers depend on Load having run first.
    ''' </summary>
    Private Sub FormLoginControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dvn = My.Application.Info.DirectoryPath & "\" & Timer2Pro

    End Sub
End Class
