' Edits and deletes one independent-section record in the IndSectionInfo table of the VelvoMex2
' database. A record is loaded in one of two ways: by typing its code and searching, or by picking
' it in FormIndSectionDisp. Both paths fill the shared work area IndSectionEditWk, copy it into
' the text boxes, lock the code box and set LoadFlag, which the browse, update and delete handlers
' require. Update and delete find the row by the SNo held in the work area and re-count it first,
' so a row that no longer exists is reported instead of written. After a successful update or
' delete, an admin log entry is written and AllClear returns the form to its unloaded state; each
' database helper that returns False ends the application with End.
Option Explicit On

Public Class FormIndSectionEdit
    ''' <summary>
    ''' True only while a record is shown. It is set by a search or a selection in the display
    ''' dialog, and cleared by form load and AllClear; the CSV browse, update and delete handlers
    ''' exit silently while it is False.
    ''' </summary>
    Private LoadFlag As Boolean

    ''' <summary>
    ''' 検索ボタンクリック（独立セクションを指定してその内容を表示）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSearch.Click

        Dim Wk1 As String
        Dim RecordCount As Integer

        '独立セクションコードの入力チェック(未入力)
        If txtSCode.Text = "" Then
            MsgBox(Msg15, , Title1)
            Exit Sub
        End If

        'カンマの存在チェック
        If CommaCheck(txtSCode.Text, 0, txtSCode.Text) = False Then
            Exit Sub
        End If

        'データベースオープン
        If DBOpen(cn1, "VelvoMex2", "237") = False Then
            End
        End If

        '該当するレコードの有無を確認
        Wk1 = "Scode = '" & Replace(txtSCode.Text, "'", "''") & "'"

        'レコード数の取得
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Wk1, RecordCount, "238") = False Then
            End
        End If
        ' Zero rows and several rows with that code are both treated as not found: the connection
        ' is closed first, then the message is shown, and nothing is loaded.
        If RecordCount <> 1 Then
            If DBClose(cn1, "596") = False Then
                End
            End If
            MsgBox(Msg93, , Title1)
            Exit Sub
        End If
        RecordCount = 0
        If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Wk1, RecordCount, "239") = False Then
            End
        End If
        ' The work area is filled from the reader here, and the update and delete handlers later
        ' take SNo from this same work area as their key, even though the user searched by SCode.
        IndSectionInfoRead(dr1, IndSectionEditWk)
        ' The code box is rewritten from the stored value, so it shows the code exactly as saved.
        txtSCode.Text = IndSectionEditWk.SCode
        txtName.Text = IndSectionEditWk.Name
        txtNCSV.Text = IndSectionEditWk.NRightFName
        txtNCSVCol.Text = IndSectionEditWk.NRightColCode
        txtICSV.Text = IndSectionEditWk.IRightFName
        txtICSVCol.Text = IndSectionEditWk.IRightColCode
        If DBClose(cn1, "240") = False Then
            End
        End If
        'ロードOK
        LoadFlag = True
        'ボタン類の制御
        txtSCode.ReadOnly = True
        ' Locking the code box and both lookup buttons keeps the shown record fixed until AllClear
        ' runs after an update or delete.
        ButtonDisp.Enabled = False
        ButtonSearch.Enabled = False

    End Sub

    ''' <summary>
    ''' 戻るボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        'フォームを閉じる
        Me.Close()

    End Sub

    ''' <summary>
    ''' 通常セクション権限CSVファイル参照
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonNCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNCSV.Click

        Dim FName As String
        Dim Wk1 As String

        '初期化動作OK
        If LoadFlag = False Then
            Exit Sub
        End If

        ' Each browse reopens the dialog at CSVPath with no preselected file; RestoreDirectory
        ' puts the process's current directory back after the dialog closes.
        With OFDCSV
            .Title = "通常セクション権限CSVファイル選択"
            .FileName = ""
            .InitialDirectory = CSVPath
            .RestoreDirectory = True
        End With

        'ダイアログの表示
        If OFDCSV.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'ファイル名、パスの格納
            Wk1 = New System.IO.DirectoryInfo(OFDCSV.FileName).Name
            ' The folder is the text before the first case-insensitive match of separator plus
            ' file name. For example, C:\Data\CSV\a.csv gives Wk1 = a.csv, InStr returns 12 and
            ' Mid keeps 11 characters, C:\Data\CSV. Only the bare file name is stored, since the
            ' folder is always CSVPath.
            FName = Mid(OFDCSV.FileName, 1, InStr(1, OFDCSV.FileName, IO.Path.DirectorySeparatorChar & Wk1, CompareMethod.Text) - 1)
            'パスが正当なものか確認
            If OFDCSV.InitialDirectory <> FName Then
                ' A file outside CSVPath, including one in a subfolder of it, is rejected and the
                ' field keeps its old value.
                MsgBox(Msg14, , Title1)
                Exit Sub
            End If
            '正当時；フィールドへの代入
            txtNCSV.Text = Wk1
        End If

    End Sub

    ''' <summary>
    ''' 独立セクション権限CSVファイル参照
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonICSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonICSV.Click

        Dim FName As String
        Dim Wk1 As String

        '初期化動作OK
        If LoadFlag = False Then
            Exit Sub
        End If

        With OFDCSV
            .Title = "独立セクション権限CSVファイル選択"
            .FileName = ""
            .InitialDirectory = CSVPath
            .RestoreDirectory = True
        End With

        'ダイアログの表示
        If OFDCSV.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'ファイル名、パスの格納
            Wk1 = New System.IO.DirectoryInfo(OFDCSV.FileName).Name
            ' Same path split and folder check as the normal-section browse; only the bare file
            ' name goes into txtICSV.
            FName = Mid(OFDCSV.FileName, 1, InStr(1, OFDCSV.FileName, IO.Path.DirectorySeparatorChar & Wk1, CompareMethod.Text) - 1)
            'パスが正当なものか確認
            If OFDCSV.InitialDirectory <> FName Then
                MsgBox(Msg14, , Title1)
                Exit Sub
            End If
            '正当時；フィールドへの代入
            txtICSV.Text = Wk1
        End If

    End Sub

    ''' <summary>
    ''' 更新ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEntry.Click

        ' 0 means the row was found and rewritten; 1 means its SNo no longer matched exactly one
        ' row.
        Dim UpdateFlag As Integer
        Dim Wk1, Wk2 As String
        Dim RecordCount As Integer

        '初期化動作OK
        If LoadFlag = False Then
            Exit Sub
        End If

        'セクション名の入力チェック(未入力)
        If txtName.Text = "" Then
            MsgBox(Msg17, , Title1)
            Exit Sub
        End If

        'CSVファイル／該当列コードの入力チェック
        If (((txtNCSV.Text <> "") And (txtNCSVCol.Text = ""))) Or _
           (((txtICSV.Text <> "") And (txtICSVCol.Text = ""))) Or _
           (((txtNCSV.Text = "") And (txtNCSVCol.Text <> ""))) Or _
           (((txtICSV.Text = "") And (txtICSVCol.Text <> ""))) Then
            ' Each CSV file and its column code must be given together or both left blank. A file
            ' a.csv with an empty column code fails here, while both fields empty passes.
            MsgBox(Msg214, , Title1)
            Exit Sub
        End If

        ' The values from before the change, for the log.
        Dim Before As SectionInfo_STR = IndSectionEditWk
        '編集内容(画面の項目)を作業エリアにセット
        IndSectionEditWk.SCode = txtSCode.Text
        ' SCode comes from the read-only code box, so it equals the loaded code. The reserve
        ' fields are reset to 0, False and empty before the row is rewritten.
        IndSectionEditWk.Name = txtName.Text
        IndSectionEditWk.NRightFName = txtNCSV.Text
        IndSectionEditWk.NRightColCode = txtNCSVCol.Text
        IndSectionEditWk.IRightFName = txtICSV.Text
        IndSectionEditWk.IRightColCode = txtICSVCol.Text
        IndSectionEditWk.Reserve1 = 0
        IndSectionEditWk.Reserve2 = False
        IndSectionEditWk.Reserve3 = ""

        'ロック中のレコードの存在確認
        UpdateFlag = 0
        'データベースオープン 
        If DBOpen(cn1, "VelvoMex2", "241") = False Then
            End
        End If
        '該当レコードの有無を確認
        Wk1 = "SNo = " & Format(IndSectionEditWk.SNo, "")
        'レコード数の取得
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Wk1, RecordCount, "242") = False Then
            End
        End If
        ' A count other than one means the row with this SNo is gone or duplicated. No update is
        ' made, the connection is still closed below and Msg93 is shown.
        If RecordCount <> 1 Then
            'ロック中
            UpdateFlag = 1
        End If

        Wk2 = ""
        If UpdateFlag = 0 Then
            '該当レコードあり
            Dim WkFields, WkFieldValues, WkSetValues As String
            WkFields = ""
            WkFieldValues = ""
            WkSetValues = ""
            '該当する全項目(フィールド)名とそれに対応する値の取得 
            SectionInfoCSVFields(WkFields, WkFieldValues)
            ' The SET clause is built from the whole work area, so all edited columns and the
            ' reset reserves are written in one update keyed on SNo.
            SQLCreate.IndSectionInfoSetValues(IndSectionEditWk, WkSetValues)
            '現在のレコードの更新
            If RecordUpdate(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", "SNo=" & Format(IndSectionEditWk.SNo, ""), WkSetValues, "", "243") = False Then
                End
            End If
        End If

        ' The close runs on both paths before any message or log, so no connection stays open
        ' while the user is prompted.
        If DBClose(cn1, "244") = False Then
            End
        End If

        '正常終了時、ログを書いてから各フィールドをクリア
        '異常終了時、メッセージのみ出力
        If UpdateFlag = 0 Then
            'ログエリアクリア
            LogWkClear(LogFile)
            '操作日時
            LogFile.LogDate = Now
            'ログコード(1070:独立セクションの編集)
            LogFile.LogCode = "1070"
            '管理者のＩＤ
            LogFile.UID = AdminInfo.UID
            '管理者の名前
            LogFile.Name = AdminInfo.Name
            '操作内容
            LogFile.LogData1 = Before.SCode & " to " & txtSCode.Text
            ' Each value is logged as before and after, for example Sales to Sales2 when only the
            ' name changed; Before holds the values as they were loaded.
            LogFile.LogData2 = Before.Name & " to " & txtName.Text
            'ログの書き込み(管理ログ)
            LogWrite(LogFile)
            '各フィールドのクリア
            AllClear()
            ' The cursor is reset and pending UI messages are processed before the modal message
            ' box blocks.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            MsgBox(Msg23, , Title1)
        Else
            System.Windows.Forms.Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            MsgBox(Msg93, , Title1)
        End If

    End Sub

    ''' <summary>
    ''' 独立セクションの削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click

        Dim DeleteFlag, Loop1 As Integer
        Dim Wk1 As String
        Dim RecordCount As Integer

        '運用モード(Ｂ)かどうかのチェック
        ControlInfoReadAgain(ControlInfo)
        ' ControlInfo is re-read just before the test, so a mode change made since the form opened
        ' is seen; while ModeStatue is True, no deletion is possible.
        If ControlInfo.ModeStatue = True Then
            MsgBox(Msg32, , Title1)
            Exit Sub
        End If

        '初期化動作OK
        If LoadFlag = False Then
            Exit Sub
        End If

        '初期レコードの削除は不可
        If txtSCode.Text = "0000" Then
            ' Record 0000 must stay, because users of a deleted section are reassigned to that
            ' code below.
            MsgBox(Msg21, , Title1)
            Exit Sub
        End If

        '確認
        If MsgBox(Msg20, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.Yes Then
            ' The wait cursor is shown for the database work and reset before every later message
            ' box.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
            DeleteFlag = 0
            'データベースオープン 
            If DBOpen(cn1, "VelvoMex2", "245") = False Then
                End
            End If
            '該当レコードの有無を確認
            Wk1 = "SNo = " & Format(IndSectionEditWk.SNo, "")
            'レコード数の取得
            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Wk1, RecordCount, "246") = False Then
                End
            End If
            ' Zero or several rows with this SNo means nothing is changed, and the connection is
            ' closed.
            If RecordCount <> 1 Then
                'ロック中(指定されたコードが存在しない)
                System.Windows.Forms.Cursor.Current = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                MsgBox(Msg89, , Title1)
                'データベースのクローズ
                If DBClose(cn1, "247") = False Then
                    End
                End If
            Else


                '削除対象を所有するユーザレコードのセクションコードに初期値をセット
                '対象個数の取得
                Dim RecordCount2 As Integer
                RecordCount2 = 0
                Wk1 = "SCode = '" & Replace(IndSectionEditWk.SCode, "'", "''") & "'"
                'レコード数の取得
                If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Wk1, RecordCount2, "248") = False Then
                    End
                End If
                ' Users are reassigned before the section row is deleted, so a failing call
                ' part-way ends the application with the section row still in place.
                If RecordCount2 > 0 Then
                    Dim UpdateGCode, Loop2 As Integer
                    Dim SysWhere, UpdateField As String
                    UpdateGCode = 0
                    Loop2 = 1
                    Do Until Loop2 > RecordCount2
                        ' Each pass reads with the same filter. The user updated in the previous
                        ' pass now has SCode 0000 and no longer matches, so a later read cannot
                        ' return it again and RecordCount2 passes cover the counted users.
                        If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Wk1, UpdateGCode, "249") = False Then
                            End
                        End If
                        ' Column index 1 of the row just read is used as the user's UID to target
                        ' the update, with quotes doubled for the SQL literal.
                        SysWhere = "UID = '" & Replace(dr1.GetString(1), "'", "''") & "'"
                        UpdateField = "SCode = '0000'"  '初期化時(初期処理時：未定義)
                        If RecordUpdate(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", SysWhere, UpdateField, "", "250") = False Then
                            End
                        End If
                        Loop2 = Loop2 + 1
                    Loop
                End If


                '該当レコードを削除
                Wk1 = "SNo = " & Format(IndSectionEditWk.SNo, "")
                ' The section row is deleted by its SNo only after the user loop has finished.
                If RecordDelete(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Wk1, "251") = False Then
                    End
                End If
                'データベースのクローズ
                If DBClose(cn1, "252") = False Then
                    End
                End If
                'ログエリアクリア
                LogWkClear(LogFile)
                '操作日時
                LogFile.LogDate = Now
                'ログコード(1080:独立セクションの削除)
                LogFile.LogCode = "1080"
                '管理者のＩＤ
                LogFile.UID = AdminInfo.UID
                '管理者の名前
                LogFile.Name = AdminInfo.Name
                '操作内容
                LogFile.LogData1 = IndSectionEditWk.SCode & " to " & txtSCode.Text
                LogFile.LogData2 = IndSectionEditWk.Name & " to " & txtName.Text
                ' LogData3 records 0000, the code the section's users were moved to.
                LogFile.LogData3 = "0000"

                'ログの書き込み(管理ログ)
                LogWrite(LogFile)
                '各フィールドのクリア
                AllClear()
                System.Windows.Forms.Cursor.Current = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                MsgBox(Msg24, , Title1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' 各フィールドのクリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AllClear()

        ' This restores the unloaded state: the code box is editable, the lookup buttons are
        ' enabled and LoadFlag is False. A new record must be searched or picked before browsing,
        ' updating or deleting again.
        txtSCode.ReadOnly = False
        txtSCode.Text = ""
        txtName.Text = ""
        txtNCSV.Text = ""
        txtNCSVCol.Text = ""
        txtICSV.Text = ""
        txtICSVCol.Text = ""

        ButtonDisp.Enabled = True
        ButtonSearch.Enabled = True

        'フォームロード：初期状態
        LoadFlag = False

    End Sub

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormIndSectionEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '初期化動作OK
        LoadFlag = False

    End Sub

    ''' <summary>
    ''' 独立セクション表示ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDisp.Click

        ' PrintDisable and TargetSelected are shared flags set before the dialog opens.
        ' TargetSelected is reset first, so the fields below are filled only if it becomes True
        ' during this showing.
        PrintDisable = True
        TargetSelected = False
        FormIndSectionDisp.ShowDialog()
        FormIndSectionDisp.Close()

        ' The values come from IndSectionEditWk, not from the dialog itself, followed by the same
        ' locking and LoadFlag steps as a search.
        If TargetSelected Then
            txtSCode.Text = IndSectionEditWk.SCode
            txtName.Text = IndSectionEditWk.Name
            txtNCSV.Text = IndSectionEditWk.NRightFName
            txtNCSVCol.Text = IndSectionEditWk.NRightColCode
            txtICSV.Text = IndSectionEditWk.IRightFName
            txtICSVCol.Text = IndSectionEditWk.IRightColCode
            ButtonDisp.Enabled = False
            ButtonSearch.Enabled = False
            txtSCode.ReadOnly = True
            LoadFlag = True
        End If

    End Sub

    ''' <summary>
    ''' 通常セクション権限CSVファイル指定の取り消し
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonNDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNDEL.Click

        ' A file choice and its column code are cleared together, which keeps the pair consistent
        ' with the both-or-neither check in the update handler.
        txtNCSV.Text = ""
        txtNCSVCol.Text = ""

    End Sub

    ''' <summary>
    ''' 独立セクション権限CSVファイル指定の取り消し
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonIDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIDEL.Click

        ' Clears the independent-section file and its column code as a pair, for the same
        ' both-or-neither check on update.
        txtICSV.Text = ""
        txtICSVCol.Text = ""

    End Sub

End Class
