' Lets an administrator load one section by code or from the section tree, edit its name, CSV file
' and column pairs and upper section, then save or delete it. A search or tree pick copies the
' stored section into SectionEditWk and its ArcInfo link into ArcEditWk. It then sets LoadFlag,
' which every file picker, Save and Delete require. Save and Delete each open the database, run
' counts before updates, inserts or deletes, close it, write a log record and reset the screen
' with AllClear. Any database helper returning False ends the application through End.
Imports System.IO

Public Class FormSectionEdit
    ''' <summary>
    ''' True only while a section is loaded, set by a search or tree pick and cleared on form load
    ''' and by AllClear. Blocks the file pickers, Save and Delete while no section is loaded.
    ''' </summary>
    Private LoadFlag As Boolean

    '「戻る」ボタンがクリックされた時の処理
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    '「検索」ボタンがクリックされた時の処理
    Private Sub ButtonSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSearch.Click
        '入力チェック（セクションコード）
        If txtSCode.Text = "" Then
            ' A blank code stops the search before the database is opened, so nothing has to be
            ' closed here.
            MsgBox(Msg15, , Title1)
            Exit Sub
        End If
        If Not CommaCheck(txtSCode.Text, 0, txtSCode.Text) Then
            Exit Sub
        End If
        ' "0000" is refused as a section code here, and Delete moves users onto "0000" when their
        ' section goes away.
        If txtSCode.Text = "0000" Then
            MsgBox(Msg21, , Title1)
            Exit Sub
        End If

        'データベースオープン
        If Not DBOpen(cn1, "VelvoMex2", "214") Then
            End
        End If

        'セクション情報のレコードカウント
        Dim RecordCount As Integer
        ' Single quotes are doubled so the typed code stays inside the SQL string literal, e.g.
        ' O'Neil becomes 'O''Neil'.
        Dim SectionSearchExp As String = "Scode = " + "'" + Replace(txtSCode.Text, "'", "''") + "'"
        If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", SectionSearchExp, RecordCount, "215") Then
            End
        End If
        '該当レコードが無い場合はメッセージ表示
        If RecordCount <> 1 Then
            If Not DBClose(cn1, "595") Then
                End
            End If
            MsgBox(Msg90, , Title1)
            Exit Sub
        End If

        'レコードを取得、該当セクション情報を取得
        RecordCount = 0
        If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", SectionSearchExp, RecordCount, "216") Then
            End
        End If
        ' The section row just fetched is copied into SectionEditWk, which Save and Delete later
        ' use to locate the record by SNo.
        SectionInfoRead(dr1, SectionEditWk)

        '格納先情報のレコードカウント（自身を格納先にしているレコード）
        SectionSearchExp = "Ecode = " + "'" + Replace(txtSCode.Text, "'", "''") + "'"
        If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", SectionSearchExp, RecordCount, "217") Then
            End
        End If
        ' Every section needs an ArcInfo row naming it as ECode so that ArcEditWk can be filled.
        ' When none exists, one is inserted with a NULL upper code, e.g. ('NULL', 'S01') for code
        ' S01, and the fetch below then finds it.
        If RecordCount < 1 Then
            Dim FieldText As String = "SCode, ECode"
            Dim ValueText As String = "NULL, " + "'" + Replace(txtSCode.Text, "'", "''") + "'"
            If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", FieldText, ValueText, "218") Then
                End
            End If
        End If
        RecordCount = 0
        If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", SectionSearchExp, RecordCount, "219") Then
            End
        End If
        'ArcNo、格納元セクションコード、格納先セクションコードのみ取得
        ArcInfoRead(dr1, ArcEditWk)

        '編集対象のセクションを表示
        txtSCode.Text = SectionEditWk.SCode
        txtName.Text = SectionEditWk.Name
        txtNCSV.Text = SectionEditWk.NRightFName
        txtNCSVCol.Text = SectionEditWk.NRightColCode
        txtICSV.Text = SectionEditWk.IRightFName
        txtICSVCol.Text = SectionEditWk.IRightColCode
        txtUpperSCode.Text = ArcEditWk.SCode

        'データベースクローズ
        If Not DBClose(cn1, "220") Then
            End
        End If

        'データをロードした状態にする
        LoadFlag = True
        ' Locking the code box and disabling Search and tree display stops another section from
        ' being loaded over the one being edited until AllClear runs.
        txtSCode.ReadOnly = True
        ButtonDisp.Enabled = False
        ButtonSearch.Enabled = False
    End Sub
    '最初に一度だけ実行される処理
    Private Sub FormSectionEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期値はデータ未ロード状態にする。
        LoadFlag = False
    End Sub
    Private Sub ButtonNCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNCSV.Click
        ' Without a loaded section the picker does nothing, so the CSV boxes cannot be filled
        ' before a search.
        If Not LoadFlag Then
            Exit Sub
        End If

        'CSV保存先を基本としてファイル選択
        With OFDCSV
            'ダイアログボックスのタイトル
            .Title = "通常セクション権限CSVファイル選択"
            'デフォルトのファイル名
            .FileName = ""
            'デフォルトの対象ディレクトリ
            .InitialDirectory = CSVPath
            'カレントディレクトリを復元する
            .RestoreDirectory = True

            'ダイアログを表示する
            If .ShowDialog() = DialogResult.OK Then
                'ファイル名とフォルダー名を取得
                Dim FPath As String
                ' FName is the last path segment of the chosen file, taken through
                ' DirectoryInfo.Name.
                Dim FName As String
                'フォルダーも含め選択されたファイル名を表示
                FName = New DirectoryInfo(.FileName).Name
                'フォルダー部分
                FPath = Mid(.FileName, 1, InStr(1, .FileName, IO.Path.DirectorySeparatorChar + FName, CompareMethod.Text) - 1)
                ' Only the file name is stored, so the file must sit directly in CSVPath. FPath
                ' has no trailing separator, so CSVPath must match in that form. Example:
                ' "C:\csv\a.csv" gives FName "a.csv" and FPath "C:\csv".
                If .InitialDirectory <> FPath Then
                    MsgBox(Msg14, , Title1)
                    Exit Sub
                End If
                txtNCSV.Text = FName
            End If
        End With
    End Sub
    Private Sub ButtonICSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonICSV.Click
        If Not LoadFlag Then
            Exit Sub
        End If

        'CSV保存先を基本としてファイル選択
        With OFDCSV
            'ダイアログボックスのタイトル
            .Title = "独立セクション権限CSVファイル選択"
            'デフォルトのファイル名
            .FileName = ""
            'デフォルトの対象ディレクトリ
            .InitialDirectory = CSVPath
            'カレントディレクトリを復元する
            .RestoreDirectory = True

            'ダイアログを表示する
            If .ShowDialog() = DialogResult.OK Then
                'ファイル名とフォルダー名を取得
                Dim FPath As String
                Dim FName As String
                'フォルダーも含め選択されたファイル名を表示
                FName = New DirectoryInfo(.FileName).Name
                'フォルダー部分
                FPath = Mid(.FileName, 1, InStr(1, .FileName, IO.Path.DirectorySeparatorChar + FName, CompareMethod.Text) - 1)
                ' As in the normal-rights picker, a file outside CSVPath shows Msg14 and leaves
                ' the text box unchanged.
                If .InitialDirectory <> FPath Then
                    MsgBox(Msg14, , Title1)
                    Exit Sub
                End If
                txtICSV.Text = FName
            End If
        End With
    End Sub
    Private Sub ButtonEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEntry.Click
        Dim EMsg As String

        'ロード済みでなければ処理を行わない。
        If Not LoadFlag Then
            Exit Sub
        End If

        '入力チェック（セクション名）
        If txtName.Text = "" Then
            MsgBox(Msg17, , Title1)
            Exit Sub
        End If
        '入力チェック（CSVファイルと該当列、片方だけブランクはNG、内容チェックは後で）
        If (txtNCSV.Text <> "" And txtNCSVCol.Text = "") Or (txtICSV.Text <> "" And txtICSVCol.Text = "") Or _
           (txtNCSV.Text = "" And txtNCSVCol.Text <> "") Or (txtICSV.Text = "" And txtICSVCol.Text <> "") Then
            MsgBox(Msg214, , Title1)
            Exit Sub
        End If
        '入力チェック（上位セクションコード）
        If txtUpperSCode.Text <> "" Then
            If txtUpperSCode.Text = "0000" Then
                MsgBox(Msg22, , Title1)
                Exit Sub
            End If
            ' The upper code gets the same "0000" and CommaCheck rules as the searched code, but
            ' only when it is not blank, since blank means no upper section.
            If Not CommaCheck(txtUpperSCode.Text, 0, txtUpperSCode.Text) Then
                Exit Sub
            End If
        End If

        'CSVのセクション使用状況をチェックして不足があればエラーとする。
        If IndSectionUseCheck(txtUpperSCode.Text, txtUpperSCode.Text) Then
            MsgBox(Msg22, , Title1)
            Exit Sub
        End If

        '処理中フォーム表示
        Cursor.Current = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the database work below blocks the UI
        ' thread.
        Application.DoEvents()

        'セクション情報書き込み
        SectionInfo.SCode = txtSCode.Text
        ' Values are cut to fixed lengths before writing: 20 characters for codes and columns and
        ' 255 for the name, e.g. a 25-character column code keeps its first 20.
        If SectionInfo.SCode.Length > 20 Then
            SectionInfo.SCode = Mid(SectionInfo.SCode, 1, 20)
        End If
        SectionInfo.Name = txtName.Text
        If SectionInfo.Name.Length > 255 Then
            SectionInfo.Name = Mid(SectionInfo.Name, 1, 255)
        End If
        SectionInfo.NRightFName = txtNCSV.Text
        SectionInfo.NRightColCode = txtNCSVCol.Text
        If SectionInfo.NRightColCode.Length > 20 Then
            SectionInfo.NRightColCode = Mid(SectionInfo.NRightColCode, 1, 20)
        End If
        SectionInfo.IRightFName = txtICSV.Text
        SectionInfo.IRightColCode = txtICSVCol.Text
        If SectionInfo.IRightColCode.Length > 20 Then
            SectionInfo.IRightColCode = Mid(SectionInfo.IRightColCode, 1, 20)
        End If
        ' The reserve fields are reset to fixed values on every save, whatever they held before.
        SectionInfo.Reserve1 = 0
        SectionInfo.Reserve2 = False
        SectionInfo.Reserve3 = ""

        'アーク情報書き込み（上位セクションコードは変更があれば変更）
        ArcWk.SCode = txtUpperSCode.Text
        ' The edited section is always the lower end (ECode) of its arc, and the upper end comes
        ' from the screen.
        ArcWk.ECode = txtSCode.Text

        Dim ErrStatus As Integer = 0
        'データベースオープン
        If Not DBOpen(cn1, "VelvoMex2", "168") Then
            End
        End If
        Dim SearchExp As String
        'セクション情報の重複を調べる（テーブル内のセクション情報数が増えていないことを確認する）
        Dim RecordCount As Integer
        ' Format with an empty pattern turns the numeric SNo into plain text for the filter.
        ' Anything other than exactly one match sets ErrStatus 1, which is shown as Msg89.
        SearchExp = "SNo = " + Format(SectionEditWk.SNo, "")
        If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", SearchExp, RecordCount, "169") Then
            End
        End If
        '該当レコードが１個でない場合はエラー
        If RecordCount <> 1 Then
            ErrStatus = 1 'セクション情報が重複
        End If
        If ErrStatus < 1 Then
            '上位セクションがあればその存在をチェック
            If txtUpperSCode.Text <> "" Then
                ' A non-blank upper code must match exactly one SectionInfo row, otherwise
                ' ErrStatus 2 is shown as Msg88.
                SearchExp = "Scode= '" + Replace(txtUpperSCode.Text, "'", "''") + "'"
                If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", SearchExp, RecordCount, "170") Then
                    End
                End If
                If RecordCount <> 1 Then
                    ErrStatus = 2 '存在していない場合はエラー
                Else
                    'セクション情報レコードを取得
                    Dim RecordGetCount As Integer = 0
                    If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", SearchExp, RecordGetCount, "164") Then
                        End
                    End If
                    ' The second column of the matched upper section row replaces the typed upper
                    ' code in ArcWk before the arc is written.
                    ArcWk.SCode = dr1.GetString(1)
                End If
            End If
        End If
        EMsg = ""
        If ErrStatus = 0 Then

            Dim SiFieldText As String = ""
            Dim SiValueText As String = ""
            Dim ArFieldText As String = ""
            Dim ArValueText As String = ""
            '書き込み用フィールド情報作成
            SectionInfoCSVFields(SiFieldText, ArFieldText)
            ' The column lists and value lists for both tables are built from SectionInfo and
            ' ArcWk, and the two update calls below use only the value strings.
            SectionInfoSetValues(SectionInfo, ArcWk, SiValueText, ArValueText)

            'セクション情報レコード書き換え
            If Not RecordUpdate(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", "SNo=" + Format(SectionEditWk.SNo, ""), _
                SiValueText, "", "171") Then
                End
            End If
            'アーク情報レコード書き込み 
            '既存のレコード存在をチェック
            SearchExp = "ArcNo = " + Format(ArcEditWk.ArcNo, "")
            ' The arc is found by the ArcNo loaded with the section. It is updated when it still
            ' exists and inserted otherwise.
            If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", SearchExp, RecordCount, "172") Then
                End
            End If
            If RecordCount = 1 Then
                If Not RecordUpdate(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", "ArcNo=" + Format(ArcEditWk.ArcNo, ""), _
                    ArValueText, "", "173") Then
                    End
                End If
            Else
                '無ければ登録
                Dim ValueText As String = ""
                ' Empty codes are written as SQL NULL and not as empty strings, e.g. upper "" and
                ' code "S01" gives "NULL, 'S01'".
                If ArcWk.SCode <> "" Then
                    ValueText = ValueText + "'" + Replace(ArcWk.SCode, "'", "''") + "', "
                Else
                    ValueText = ValueText + "NULL, "
                End If
                If ArcWk.ECode <> "" Then
                    ValueText = ValueText + "'" + Replace(ArcWk.ECode, "'", "''") + "'"
                Else
                    ValueText = ValueText + "NULL"
                End If

                If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", ArFieldText, ValueText, "174") Then
                    End
                End If
            End If
        Else
            ' Only statuses 1 and 2 are ever set, and each maps to its own message. The connection
            ' is still closed below on this path.
            Select Case ErrStatus
                Case 1
                    EMsg = Msg89
                Case 2
                    EMsg = Msg88
            End Select
        End If

        'データベースクローズ
        If Not DBClose(cn1, "175") Then
            End
        End If

        ' The log and AllClear run only after a successful write, so on an error the loaded
        ' section and the typed values stay on screen for correction.
        If ErrStatus = 0 Then
            'ログ情報書き込み(セクション更新)
            LogWkClear(LogFile)
            LogFile.LogDate = Now()
            LogFile.LogCode = "1040"
            ' The log entry records the acting administrator and the section code, name and upper
            ' code as typed.
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFile.LogData1 = txtSCode.Text
            LogFile.LogData2 = txtName.Text
            LogFile.LogData3 = txtUpperSCode.Text
            LogWrite(LogFile)

            '全クリア
            AllClear()

            '処理中フォーム消去
            Cursor.Current = Cursors.Default
            Application.DoEvents()

            MsgBox(Msg23, , Title1)
        Else    'エラーメッセージは上記で編集済み
            '処理中フォーム消去
            Cursor.Current = Cursors.Default
            Application.DoEvents()

            MsgBox(EMsg, , Title1)
        End If

    End Sub
    '削除処理
    Private Sub ButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        '制御情報を読み込み直し、処理中ならメッセージ
        ControlInfoReadAgain(ControlInfo)
        ' ControlInfo is reread from storage first, so a mode set elsewhere after this form opened
        ' still blocks the delete.
        If ControlInfo.ModeStatue Then
            MsgBox(Msg32, , Title1)
            Exit Sub
        End If

        'ロード済みでなければ処理を行わない。
        If Not LoadFlag Then
            Exit Sub
        End If
        Dim Reply As Integer
        Dim RecordCount As Integer
        Dim SearchExp As String
        ' Nothing is changed unless the user answers Yes, and choosing No falls through the empty
        ' case.
        Reply = MsgBox(Msg20, MsgBoxStyle.YesNo, Title1)
        Select Case Reply
            Case vbYes      ' ：「はい」ボタンが押された
                '処理中フォーム表示
                Cursor.Current = Cursors.WaitCursor
                Application.DoEvents()

                'データベースオープン
                If Not DBOpen(cn1, "VelvoMex2", "205") Then
                    End
                End If

                'データの存在をチェック（通常は存在している筈、変な状況の場合を想定しているだけ）
                RecordCount = 0
                SearchExp = "SNo = " + Format(SectionEditWk.SNo, "")
                If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", SearchExp, RecordCount, "205") Then
                    End
                End If
                ' If the loaded SNo no longer matches exactly one row, the delete stops with Msg89
                ' before any table is touched.
                If RecordCount <> 1 Then
                    '処理中フォーム消去
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()

                    MsgBox(Msg89, , Title1)
                    If Not DBClose(cn1, "206") Then
                        End
                    End If
                    Exit Sub
                End If

                '格納先情報の削除（格納先を編集中のセクションとしている情報を削除、NULLが理想だがNOT NULL制約のため）
                RecordCount = 0
                ' The section's own arc row, found by the ArcNo loaded with it, is removed first.
                SearchExp = "ArcNo = " + Format(ArcEditWk.ArcNo, "")
                If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", SearchExp, RecordCount, "207") Then
                    End
                End If
                If RecordCount = 1 Then
                    If Not RecordDelete(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", SearchExp, "208") Then
                        End
                    End If
                End If

                '上記の格納先の下位セクションについて、下位セクションをNULLとする
                SearchExp = "SCode = " + "'" + Replace(ArcEditWk.ECode, "'", "''") + "'"
                ' Arcs whose upper code is this section's ECode have their upper code set to NULL,
                ' so child sections lose their parent.
                If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", SearchExp, RecordCount, "801") Then
                    End
                End If
                If RecordCount > 0 Then
                    Dim ArcRecord As Integer = 0
                    Dim i As Integer
                    For i = 1 To RecordCount
                        ' Each pass reruns the same SCode filter and reads dr1. The row updated on
                        ' the previous pass no longer has this SCode, so it drops out of the
                        ' filter's matches.
                        If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", SearchExp, ArcRecord, "802") Then
                            End
                        End If
                        Dim ArcRSrchExp As String = "ArcNo = " + Format(dr1.GetInt32(0), "")
                        ' The new value is a fixed SQL fragment and not screen input, so it needs
                        ' no quote escaping.
                        Dim NewSCode As String = "SCode = NULL" '画面入力値の変換は不要
                        If Not RecordUpdate(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", ArcRSrchExp, NewSCode, "", "803") Then
                            End
                        End If
                    Next
                End If
                'セクション別条件の存在をチェック
                RecordCount = 0
                SearchExp = "SCode = '" + Replace(SectionEditWk.SCode, "'", "''") + "'"
                ' Users assigned to the deleted section are moved to section "0000" one row at a
                ' time, found by the UID in the second column of each fetched row.
                If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", SearchExp, RecordCount, "209") Then
                    End
                End If
                If RecordCount > 0 Then
                    'レコードを取得、該当ユーザーのセクションコードを"0000"に置き換え、
                    Dim SiRecord As Integer = 0
                    Dim i As Integer
                    For i = 1 To RecordCount
                        If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", SearchExp, SiRecord, "210") Then
                            End
                        End If
                        'レコード書き込み
                        Dim UserRSrchExp As String = "UID = '" + Replace(dr1.GetString(1), "'", "''") + "'"
                        Dim NewSCode As String = "SCode = '0000'" '画面入力値の変換は不要
                        If Not RecordUpdate(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", UserRSrchExp, NewSCode, "", "211") Then
                            End
                        End If
                    Next
                End If
                'セクション情報の削除（上記を全部削除すればセクション関連情報は全部NULLになる筈）
                SearchExp = "SNo = " + Format(SectionEditWk.SNo, "")
                ' The SectionInfo row is deleted last, after the arcs and users that point to it
                ' have been changed.
                If Not RecordDelete(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", SearchExp, "212") Then
                    End
                End If

                'データベースクローズ
                If Not DBClose(cn1, "213") Then
                    End
                End If

                'ログ情報書き込み(セクション削除)
                LogWkClear(LogFile)
                LogFile.LogDate = Now()
                LogFile.LogCode = "1050"
                LogFile.UID = AdminInfo.UID
                LogFile.Name = AdminInfo.Name
                LogFile.LogData1 = txtSCode.Text
                LogFile.LogData2 = txtName.Text
                ' The delete log stores "0000" in the upper-code slot, matching the code that
                ' affected users now have.
                LogFile.LogData3 = "0000"
                LogWrite(LogFile)

                '全クリア
                AllClear()

                '処理中フォーム消去
                Cursor.Current = Cursors.Default
                Application.DoEvents()

                'メッセージ表示
                MsgBox(Msg24, , Title1)

            Case vbNo       ' ：「いいえ」ボタンが押された
        End Select
    End Sub
    '（編集、削除）セクションツリー表示をクリック時
    Private Sub ButtonDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDisp.Click
        ' The tree form runs modally. If a section is picked there, TargetSelected returns True
        ' and the form shows SectionEditWk and ArcEditWk. It then enters the same loaded state as
        ' a successful search.
        PrintDisable = True
        TargetSelected = False
        FormSectionDisp.ShowDialog()
        FormSectionDisp.Close()
        If TargetSelected Then
            txtSCode.Text = SectionEditWk.SCode
            txtName.Text = SectionEditWk.Name
            txtNCSV.Text = SectionEditWk.NRightFName
            txtNCSVCol.Text = SectionEditWk.NRightColCode
            txtICSV.Text = SectionEditWk.IRightFName
            txtICSVCol.Text = SectionEditWk.IRightColCode
            txtUpperSCode.Text = ArcEditWk.SCode
            ButtonDisp.Enabled = False
            ButtonSearch.Enabled = False
            txtSCode.ReadOnly = True
            LoadFlag = True
        End If
    End Sub
    '全クリアサブルーチン
    Private Sub AllClear()
        ' Reverses the loaded state set by a search or tree pick, so a new section can be looked
        ' up.
        txtSCode.ReadOnly = False
        txtSCode.Text = ""
        txtName.Text = ""
        txtNCSV.Text = ""
        txtNCSVCol.Text = ""
        txtICSV.Text = ""
        txtICSVCol.Text = ""
        txtUpperSCode.Text = ""
        ButtonDisp.Enabled = True
        ButtonSearch.Enabled = True
        LoadFlag = False
    End Sub
    Private Sub ButtonNDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNDEL.Click
        ' Clears the file and column as a pair, which keeps the both-or-neither rule checked on
        ' save.
        txtNCSV.Text = ""
        txtNCSVCol.Text = ""
    End Sub
    Private Sub ButtonIDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIDEL.Click
        txtICSV.Text = ""
        txtICSVCol.Text = ""
    End Sub
End Class
