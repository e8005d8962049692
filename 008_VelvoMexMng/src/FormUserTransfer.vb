''' <summary>
''' Moves every user record from one section to another in the VelvoMex2 database. Each side, before
''' and after, is picked either by typing a code and searching or through the FormSectionKindChoice
''' dialog. A search looks first in SectionInfo and then in IndSectionInfo. A successful pick fills
''' FSectionWk or TSectionWk, sets FromChoice or ToChoice and locks that side's controls. The move
''' button acts only once both flags are set: it rewrites the SCode of each UserInfo row that
''' matches the source code, writes an operation log entry and resets the form through AllClear.
''' Each handler opens and closes its own connection, and any database helper returning False ends
''' the whole application with End.
''' </summary>
Public Class FormUserTransfer
    ''' <summary>
    ''' Filter text passed to the record helpers. The search handlers and the move button rebuild it
    ''' before each use, so no value carries over between clicks.
    ''' </summary>
    Dim Where As String               'Where Syntax
    ''' <summary>
    ''' Per-user filter built inside the move loop. Using a separate variable keeps Where unchanged,
    ''' so it still selects the source section's rows for the following RecordGet calls.
    ''' </summary>
    Dim Where2 As String              'Where Syntax
    ''' <summary>
    ''' Read after each RecordCountGet call as the matching row count. In ButtonMove it sets how
    ''' many times the update loop runs.
    ''' </summary>
    Dim Rcnt As Integer               'Record Count
    ''' <summary>
    ''' Row position handed to RecordGet. Each lookup sets it to zero first. The move loop sets it
    ''' once before looping and never changes it itself, so stepping to later rows rests on
    ''' RecordGet.
    ''' </summary>
    Dim Rcnt2 As Integer              'Record Count
    ''' <summary>
    ''' Counter for the move loop only; its value is not read inside the loop body.
    ''' </summary>
    Dim i As Integer                  'Index

    '************************************************************************************************
    '　処理概要　：閉じるボタンクリック処理
    '　関連資料　：基本設計書
    '*
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Close()

    End Sub
    '************************************************************************************************
    '　処理概要　：検索ボタンクリック処理
    '　関連資料　：詳細設計書
    '*
    Private Sub ButtonFSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFSearch.Click

        ' An empty code does nothing: no connection is opened and no message is shown.
        If txtFcode.Text = "" Then                                              '移動前検索コードなしの場合
            Exit Sub                                                            '処理終了
        End If
        Cursor.Current = Cursors.WaitCursor                                     'カーソルをビジー状態にする
        Application.DoEvents()                                                  'カーソル移動 
        ' From here on, any helper failure stops the program with End instead of returning to the
        ' form.
        If DBOpen(cn1, "VelvoMex2", "338") = False Then                       'データベースオープン
            End
        End If
        ' Single quotes in the typed code are doubled so the value stays inside the SQL string
        ' literal; for example, AB'1 becomes SCode = 'AB''1'.
        Where = "SCode = '" & Replace(txtFcode.Text, "'", "''") & "'"           'where文作成
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", Where, Rcnt, "339") = False Then        'レコード件数取得
            End
        End If
        ' SectionInfo is checked first. IndSectionInfo is counted only when SectionInfo has no row
        ' with this code, so a code present in both tables resolves to SectionInfo.
        If Rcnt <> 0 Then
            Rcnt2 = 0                                                           'レコードポインタ初期化   
            '部署マスタから該当データを取得
            If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", Where, Rcnt2, "340") = False Then        '検索データを獲得
                End
            End If
            ' Only one row is read, at position zero, and the name shown comes from the FSectionWk
            ' it fills.
            SectionInfoRead(dr1, FSectionWk)                                    '部署マスタ読込み
            txtFName.Text = FSectionWk.Name                                     '移動前セクション名
            ' Locking the code box and both pickers keeps FSectionWk from being replaced until
            ' AllClear enables them again after a move.
            txtFcode.Enabled = False                                            '移動前セクションコード使用不可
            ButtonFSearch.Enabled = False                                       '検索ボタン使用不可
            ButtonFDisp.Enabled = False                                         '選択ボタン使用不可
            FromChoice = True                                                   '移動前セクション選択済みをon
        Else                                                                    '移動前セクションマスタに該当データがなし
            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Where, Rcnt, "339") = False Then      'レコード件数取得(スーパー検索)
                End
            End If
            If Rcnt <> 0 Then                                                   '移動前個人セクションマスタにデータ有り
                Rcnt2 = 0                                                       'レコードポインタ初期化   
                '個人セクションマスタから該当データを取得
                If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Where, Rcnt2, "341") = False Then  '検索データを獲得
                    End
                End If
                ' Both tables are read into the same FSectionWk through SectionInfoRead, so
                ' ButtonMove later uses its SCode the same way whichever table matched.
                SectionInfoRead(dr1, FSectionWk)                                '部署マスタ読込み(個人セクションワークに移動前部署情報が編集されてしまう)
                txtFName.Text = FSectionWk.Name                                 '移動前セクション名
                txtFcode.Enabled = False                                        '移動前セクションコード使用不可
                ButtonFSearch.Enabled = False                                   '検索ボタン使用不可
                ButtonFDisp.Enabled = False                                     '選択ボタン使用不可
                FromChoice = True                                               '移動前セクション選択済みをon
            Else                                                                '移動前個人セクションマスタにデータなし
                ' On a miss, the connection is closed before the message box appears. FromChoice
                ' and the controls are left as they were, so the user can type another code.
                If DBClose(cn1, "342") = False Then                             'データベースクローズ
                    End
                End If
                Cursor.Current = Cursors.Default                                '砂時計を元に戻す
                Application.DoEvents()                                          'カーソル移動
                MsgBox(Msg90, , Title1)                                         '該当データ無しをメッセージ表示
                Exit Sub                                                        '処理終了
            End If

        End If
        ' Reached only after a match in either table, because the miss path has already closed the
        ' connection and returned.
        If DBClose(cn1, "343") = False Then                                     'データベースクローズ
            End
        End If
        '処理終了
        Cursor.Current = Cursors.Default                                        '砂時計を元に戻す
        Application.DoEvents()                                                  'カーソル移動

    End Sub
    '************************************************************************************************
    '　処理概要　：検索ボタンクリック処理
    '　関連資料　：詳細設計書
    '*
    Private Sub ButtonTSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTSearch.Click

        ' Mirrors the source-side search, filling TSectionWk and ToChoice instead of FSectionWk
        ' and FromChoice.
        If txtTCode.Text = "" Then                                              '移動後検索コードなしの場合
            Exit Sub                                                            '処理終了
        End If
        Cursor.Current = Cursors.WaitCursor                                     'カーソルをビジー状態にする
        Application.DoEvents()                                                  'カーソル移動 
        If DBOpen(cn1, "VelvoMex2", "345") = False Then                       'データベースオープン
            End
        End If
        Where = "SCode = '" & Replace(txtTCode.Text, "'", "''") & "'"           'where文作成
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", Where, Rcnt, "346") = False Then        'レコード件数取得
            End
        End If
        If Rcnt <> 0 Then
            Rcnt2 = 0                                                           'レコードポインタ初期化   
            '部署マスタから該当データを取得
            If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", Where, Rcnt2, "347") = False Then        '検索データを獲得
                End
            End If
            SectionInfoRead(dr1, TSectionWk)                                    '部署マスタ読込み
            txtTName.Text = TSectionWk.Name                                     '移動後セクション名
            txtTCode.Enabled = False                                            '移動後セクションコード使用不可
            ButtonTSearch.Enabled = False                                       '検索ボタン使用不可
            ButtonTDisp.Enabled = False                                         '選択ボタン使用不可
            ToChoice = True                                                     '移動後セクション選択済みをon
        Else                                                                    '移動後セクションマスタに該当データがなし
            ' Uses the same fallback to IndSectionInfo as the source side when SectionInfo has no
            ' match for the destination code.
            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Where, Rcnt, "348") = False Then   'レコード件数取得(スーパー検索)
                End
            End If
            If Rcnt <> 0 Then                                                   '移動後個人セクションマスタにデータ有り
                Rcnt2 = 0                                                       'レコードポインタ初期化   
                '個人セクションマスタから該当データを取得
                If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Where, Rcnt2, "349") = False Then         '検索データを獲得
                    End
                End If
                SectionInfoRead(dr1, TSectionWk)                                '部署マスタ読込み(個人セクションワークに移動後部署情報が編集されてしまう)
                txtTName.Text = TSectionWk.Name                                 '移動後セクション名
                txtTCode.Enabled = False                                        '移動後セクションコード使用不可
                ButtonTSearch.Enabled = False                                       '検索ボタン使用不可
                ButtonTDisp.Enabled = False                                         '選択ボタン使用不可
                ToChoice = True                                                 '移動後セクション選択済みをon
            Else                                                                '移動後個人セクションマスタにデータなし
                If DBClose(cn1, "350") = False Then                             'データベースクローズ
                    End
                End If
                Cursor.Current = Cursors.Default                                '砂時計を元に戻す
                Application.DoEvents()                                          'カーソル移動
                MsgBox(Msg90, , Title1)                                         '該当データ無しをメッセージ表示
                Exit Sub                                                        '処理終了
            End If

        End If
        If DBClose(cn1, "351") = False Then                                         'データベースクローズ
            End
        End If
        '処理終了
        Cursor.Current = Cursors.Default                                            '砂時計を元に戻す
        Application.DoEvents()                                                      'カーソル移動

    End Sub
    '************************************************************************************************
    '　処理概要　：異動ボタンクリック処理
    '　関連資料　：基本設計書・機能−９
    '　　　　　　：
    '************************************************************************************************

    Private Sub ButtonMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMove.Click

        ' Holds the SET clause text passed to RecordUpdate for one user.
        Dim SetData As String                                                   'Set Syntax

        ' Ignores the click without a message until both a source and a destination section have
        ' been chosen.
        If FromChoice = False Or _
        ToChoice = False Then Exit Sub
        ' Answering No leaves the form and both choices untouched.
        If MsgBox(Msg27, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then      '異動指示の問い合わせ
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor                                     'カーソルをビジー状態にする
        Application.DoEvents()                                                  'カーソル移動
        If DBOpen(cn1, "VelvoMex2", "352") = False Then                       'データベースオープン
            End
        End If
        ' Users are selected by the source code stored in FSectionWk, not by the text box, because
        ' that box stays empty when the section was picked through the dialog.
        Where = "SCode = '" & Replace(FSectionWk.SCode, "'", "''") & "'"        'where文作成
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", _
                    Where, Rcnt, "353") = False Then                            '１、レコード件数取得
            End
        End If
        ' The count and the rows use the same Where. When Rcnt is 0 the loop body is skipped, but
        ' the log entry is still written and the form cleared.
        Rcnt2 = 0                                                               'レコードポインタ初期化
        For i = 1 To Rcnt                                                       '２、ループ開始
            If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Where, _
                            Rcnt2, "354") = False Then                          '2-1、レコード取得
                End
            End If
            UserInfoRead(dr1, UserEditWk)                                       '2-2、レコードの読込み
            ' Only the section code changes on the work copy. The update writes just SCode, keyed
            ' by the user's UID.
            UserEditWk.SCode = TSectionWk.SCode                                 '2-3、異動先コードの設定
            ' The key and the new code get their single quotes doubled in the same way as the
            ' search filters.
            Where2 = "UID = '" & Replace(UserEditWk.UID, "'", "''") & "'"       '2-3、レコードの設定
            SetData = "SCode = '" & Replace(UserEditWk.SCode, "'", "''") & "'"  '2-3、レコードの設定
            If RecordUpdate(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Where2, _
                    SetData, "", "355") = False Then                            '2-4、レコード更新
                End
            End If
        Next                                                                    '３、ループ終了
        ' The connection is closed before logging. LogWrite runs after all database work, and its
        ' result is not checked.
        If DBClose(cn1, "356") = False Then                                     'データベースクローズ
            End
        End If
        '操作ログの記録
        LogWkClear(LogFile)                                                     '操作ログワーク初期化

        ' These fields are filled after LogWkClear, so this entry starts from the cleared work
        ' area.
        LogFile.LogDate = Now                                                   '操作日時
        LogFile.LogCode = "1240"                                                '操作コード(ユーザ異動処理)
        LogFile.UID = AdminInfo.UID                                             '操作者ID
        LogFile.Name = AdminInfo.Name                                           '操作者氏名
        ' Records both sides as the code in parentheses followed by the name, for example
        ' (A01)Sales to (B02)Admin.
        LogFile.LogData1 = "(" & FSectionWk.SCode & ")" & FSectionWk.Name & " to (" & TSectionWk.SCode & ")" & TSectionWk.Name
        '                                                                       '操作ログデータ（ユーザ異動データ）
        LogWrite(LogFile)                                                       '操作ログの記録処理の呼出し
        'ユーザ異動処理済を表示
        AllClear()
        ' AllClear has already reset the flags and controls, so the form is ready for another
        ' transfer by the time the completion message appears.
        Cursor.Current = Cursors.Default                                        '砂時計を元に戻す
        Application.DoEvents()                                                  'カーソル移動
        MsgBox(Msg28, MsgBoxStyle.OkOnly, Title1)                               ' ユーザの異動を完了した旨のメッセージ表示

    End Sub
    ''' <summary>
    ''' Returns the form to its starting state: both flags off, codes and names blank, and every
    ''' search and picker control enabled. FSectionWk and TSectionWk are not cleared, but ButtonMove
    ''' cannot use them until a new pick sets the flags again.
    ''' </summary>
    Private Sub AllClear()
        FromChoice = False
        ToChoice = False
        txtFcode.Enabled = True
        txtFcode.Text = ""
        txtFName.Text = ""
        ButtonFSearch.Enabled = True
        ButtonFDisp.Enabled = True
        txtTCode.Enabled = True
        txtTCode.Text = ""
        txtTName.Text = ""
        ButtonTSearch.Enabled = True
        ButtonTDisp.Enabled = True
    End Sub

    Private Sub ButtonFDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFDisp.Click

        ' Set True for the source pick and False for the destination pick; this is the only
        ' difference in how the two buttons open the dialog.
        ChoiceIndicate = True                                                       '選択、取消表示
        ' Cleared before the dialog, so only a choice made inside it turns the flag back on.
        ' Cancelling leaves the source unchosen.
        FromChoice = False                                                          '選択フラグをオフ
        FormSectionKindChoice.ShowDialog()                                          'セクションリスト画面オープン
        FormSectionKindChoice.Close()                                                 'フォームクローズ
        ' This handler reads FSectionWk without loading it, so the name shown is whatever the
        ' dialog left there along with the flag.
        If FromChoice = True Then
            txtFcode.Enabled = False
            ButtonFSearch.Enabled = False
            ButtonFDisp.Enabled = False
            txtFName.Text = FSectionWk.Name                                         '移動前セクション名
        End If
    End Sub

    Private Sub ButtonTDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTDisp.Click

        ChoiceIndicate = False                                                      '選択、取消非表示
        ToChoice = False                                                            '選択フラグをオフ
        FormSectionKindChoice.ShowDialog()                                          'セクションリスト画面オープン
        FormSectionKindChoice.Close()                                                 'フォームクローズ
        ' The same as the source side: TSectionWk is read as the dialog left it, and the
        ' destination controls are locked only when ToChoice came back True.
        If ToChoice = True Then
            txtTCode.Enabled = False
            ButtonTSearch.Enabled = False
            ButtonTDisp.Enabled = False
            txtTName.Text = TSectionWk.Name                                         '移動後セクション名
        End If

    End Sub
End Class
