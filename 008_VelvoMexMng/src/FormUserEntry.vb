''' <summary>
''' Registers one new user in the UserInfo table of the VelvoMex2 database from the form's fields.
''' The entry click handler copies each input into slot 1 of the shared UserCSV work array and cuts
''' long values to their column limits. It then validates the input and opens the connection. Before
''' inserting, it checks the maximum user count, rejects an existing ID and resolves the section
''' code against SectionInfo or else IndSectionInfo. After the insert it closes the connection,
''' writes a log entry and clears the form. The browse buttons share one file dialog and accept only
''' files directly in CSVPath.
''' </summary>
Public Class FormUserEntry

    ''' <summary>
    ''' Each failed check leaves with Exit Sub, while a failing database helper ends the whole
    ''' application with End. Every exit taken after the connection opens first calls DBClose and
    ''' restores the default cursor.
    ''' </summary>
    Private Sub ButtonEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEntry.Click

        Dim i As Integer
        Dim j As Integer
        Dim UserCount, SectionCount As Integer
        Dim tSCode As String
        Dim IndCount As Integer
        ' Record index handed to RecordGet on each pass of the duplicate loop; it is set to 0
        ' once, before the loop.
        Dim RecIdx As Integer
        Dim EntSql As String
        Dim EntKey As String

        'ワーク域初期化
        ReDim UserCSV(1)
        '件数初期化
        UserCSVCnt = 1
        '登録データセットアップ
        i = UserCSVCnt
        '登録日時
        UserCSV(i).EntryDate = Now
        'ユーザID
        UserCSV(i).UID = txtUID.Text
        'パスワード
        UserCSV(i).PWD = txtPWD.Text
        ' Mid from position 1 keeps the leading characters, so a 300-character password is stored
        ' as its first 255; the same pattern caps the other text fields at their own limits.
        If UserCSV(i).PWD.Length > 255 Then
            UserCSV(i).PWD = Mid(UserCSV(i).PWD, 1, 255)
        End If
        '名前
        UserCSV(i).Name = txtName.Text
        If UserCSV(i).Name.Length > 255 Then
            UserCSV(i).Name = Mid(UserCSV(i).Name, 1, 255)
        End If
        '役割名
        UserCSV(i).Role = txtRole.Text
        If UserCSV(i).Role.Length > 255 Then
            UserCSV(i).Role = Mid(UserCSV(i).Role, 1, 255)
        End If
        '種別( True:管理者　False:一般)
        UserCSV(i).Kind = True
        ' Kind starts True and becomes False only when RbAdmin is checked.
        If RbAdmin.Checked = True Then
            UserCSV(i).Kind = False
        End If
        '所属セクションコード
        UserCSV(i).SCode = txtSection.Text
        '空チェック
        If NullCheck(UserCSV(i).SCode, 0, UserCSV(i).SCode) = False Then
            ' NullCheck and CommaCheck report only through their return value; this handler shows
            ' no message of its own when either returns False.
            Exit Sub
        End If
        '(,)チェック
        If CommaCheck(UserCSV(i).SCode, 0, UserCSV(i).SCode) = False Then
            Exit Sub
        End If
        '生年月日
        UserCSV(i).DOB = -1
        ' DOB stays -1 when the box is empty, meaning no date was given. Exactly eight characters
        ' that IsNumeric accepts are parsed, so "19800115" becomes 19800115, and any other length
        ' shows Msg107.
        If txtDOB.Text.Length = 8 Then
            If IsNumeric(txtDOB.Text) Then
                UserCSV(i).DOB = Integer.Parse(txtDOB.Text)
            Else
                MsgBox(DataArea.Msg107, MsgBoxStyle.OkOnly, DataArea.Title1)
                Exit Sub
            End If
        ElseIf txtDOB.Text.Length = 0 Then
        Else
            MsgBox(DataArea.Msg107, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If
        '住所
        UserCSV(i).Addr = txtAddr.Text
        If UserCSV(i).Addr.Length > 255 Then
            UserCSV(i).Addr = Mid(UserCSV(i).Addr, 1, 255)
        End If
        '電話番号
        UserCSV(i).TelNo = txtTelNo.Text
        If UserCSV(i).TelNo.Length > 50 Then
            UserCSV(i).TelNo = Mid(UserCSV(i).TelNo, 1, 50)
        End If
        '自由欄
        UserCSV(i).Free = txtFree.Text
        '通知アドレス
        UserCSV(i).DAddr = txtDaddr.Text
        If UserCSV(i).DAddr.Length > 255 Then
            UserCSV(i).DAddr = Mid(UserCSV(i).DAddr, 1, 255)
        End If
        '返信アドレス
        UserCSV(i).RAddr = txtRAddr.Text
        If UserCSV(i).RAddr.Length > 255 Then
            UserCSV(i).RAddr = Mid(UserCSV(i).RAddr, 1, 255)
        End If
        '停止マーク
        UserCSV(i).CloseMark = False
        '停止日
        UserCSV(i).Closedate = Now
        'Question
        UserCSV(i).Question = -1
        ' The combo's SelectedIndex is stored as the question number, and -1 (nothing selected) is
        ' kept as the no-question marker tested before the database step.
        If CmbQuestion.SelectedIndex >= 0 Then
            UserCSV(i).Question = CmbQuestion.SelectedIndex
        End If
        'Answer
        UserCSV(i).Answer = txtAnswer.Text
        If UserCSV(i).Answer.Length > 255 Then
            UserCSV(i).Answer = Mid(UserCSV(i).Answer, 1, 255)
        End If
        'ユーザ必須チェック
        If EssCheck(UserCSV(UserCSVCnt)) = False Then
            MsgBox(DataArea.Msg102, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If
        ' The ID is refused when it equals "000000", is empty, or is longer than 30 characters.
        If UserCSV(i).UID = "000000" Or _
           UserCSV(i).UID.Length <= 0 Or _
           UserCSV(i).UID.Length > 30 Then
            'MSG106 ユーザIDは1から30桁の半角英数字で入力してください。
            MsgBox(DataArea.Msg106, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If
        ' DOBCheck runs only for a date that was entered, since -1 marks an empty box.
        If UserCSV(i).DOB <> -1 Then
            If DOBCheck(UserCSV(i).DOB) = False Then
                'MSG107 生年月日は年月日の8桁の数字で入力してください。
                MsgBox(DataArea.Msg107, MsgBoxStyle.OkOnly, DataArea.Title1)
                Exit Sub
            End If
        End If
        ' Each rights file name and its column code must be given together. A name without a code,
        ' or a code without a name, for either the normal or the independent file shows Msg214.
        If (txtNCSV.Text <> "" And txtNCSVCol.Text = "") Or (txtICSV.Text <> "" And txtICSVCol.Text = "") Or _
           (txtNCSV.Text = "" And txtNCSVCol.Text <> "") Or (txtICSV.Text = "" And txtICSVCol.Text <> "") Then
            'メッセージ214 権限ファイル名、該当列コードを入力してください。
            MsgBox(DataArea.Msg214, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If
        '通常セクション権限ファイル
        UserCSV(i).NRightFName = txtNCSV.Text
        '通常セクション権限該当列コード
        UserCSV(i).NRightColCode = txtNCSVCol.Text
        If UserCSV(i).NRightColCode.Length > 20 Then
            UserCSV(i).NRightColCode = Mid(UserCSV(i).NRightColCode, 1, 20)
        End If
        '独立セクション権限ファイル
        UserCSV(i).IRightFName = txtICSV.Text
        '独立セクション権限該当列コード
        UserCSV(i).IRightColCode = txtICSVCol.Text
        If UserCSV(i).IRightColCode.Length > 20 Then
            UserCSV(i).IRightColCode = Mid(UserCSV(i).IRightColCode, 1, 20)
        End If
        '予備域１
        UserCSV(i).Reserve1 = 0
        '予備域２(False)
        UserCSV(i).Reserve2 = False
        '予備域３
        UserCSV(i).Reserve3 = ""
        ' A chosen question needs a non-empty answer, but an answer without a question is
        ' accepted.
        If ((UserCSV(i).Question <> -1) And (UserCSV(i).Answer = "")) Then
            'MSG013 質問には答えを入力してください。
            MsgBox(DataArea.Msg13, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If
        'DB OPEN
        Cursor.Current = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the database calls block the UI thread.
        System.Windows.Forms.Application.DoEvents()
        'DB接続
        If DBOpen(cn1, "VelvoMex2", "303") = False Then
            End
        End If
        '重複データの有無チェック
        If RecordCountGet(cn1, cmd1, dr1, "Velvomex2", "UserInfo", "", UserCount, "304") = False Then
            End
        End If
        '最大件数チェック
        If UserCount + 1 > MaxUserCount Then
            'DB切断
            If DBClose(cn1, "305") = False Then
                End
            End If
            ' Reached when adding this record would pass MaxUserCount. With a limit of 100, 100
            ' existing records give 101 and are refused, while 99 existing records give 100 and
            ' pass.
            Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            'MSG109 登録/更新を行うと、ユーザレコードの登録数がサーバで指定された最大件数を超えるため処理できません。
            MsgBox(DataArea.Msg109, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If
        ' The duplicate check reads UserCount records one by one and compares IDs after ToUpper,
        ' so "abc" and "ABC" count as the same ID.
        If UserCount > 0 Then
            RecIdx = 0
            For j = 1 To UserCount
                If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "", RecIdx, "306") = False Then
                    End
                End If
                ' UserInfoRead copies the current reader row into the shared UserInfo structure
                ' that the comparison reads.
                Call UserInfoRead(dr1, UserInfo)
                If UserInfo.UID.ToUpper() = UserCSV(i).UID.ToUpper() Then
                    'DB切断
                    If DBClose(cn1, "307") = False Then
                        End
                    End If
                    Cursor.Current = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    'MSG103 IDが既に登録されています。入力内容を確認してください。
                    MsgBox(DataArea.Msg103, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                End If
            Next j
        End If
        'セクションレコードの有無チェック
        IndCount = 0
        ' Builds the filter used for both section tables. Single quotes are doubled, so a code O'K
        ' becomes SCode = 'O''K'.
        tSCode = "SCode = '" + Replace(UserCSV(i).SCode, "'", "''") + "'"
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", tSCode, SectionCount, "308") = False Then
            End
        End If
        ' Exactly one SectionInfo match is needed; otherwise IndSectionInfo must have exactly one
        ' match, and zero or several matches in both give Msg104. UserCount is reused for the
        ' independent count once the duplicate check no longer needs it. The matched row's column
        ' 1 then replaces the typed code as the stored section key.
        If SectionCount <> 1 Then
            '独立セクションレコードの有無チェック
            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", tSCode, UserCount, "309") = False Then
                End
            End If
            'セクション、独立セクション共に合致レコードなしの場合エラー
            If UserCount <> 1 Then
                'DB切断
                If DBClose(cn1, "310") = False Then
                    End
                End If
                Cursor.Current = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                'MSG104 該当する所属セクションコードがありません。
                MsgBox(DataArea.Msg104, MsgBoxStyle.OkOnly, DataArea.Title1)
                Exit Sub
            Else
                '独立セクションレコード取得
                If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", tSCode, IndCount, "309") = False Then
                    End
                End If
                '独立セクションレコードに合致するキーを取得
                UserCSV(i).SCode = dr1.GetString(1)
            End If
        Else
            'セクションレコードを取得
            If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", tSCode, IndCount, "308") = False Then
                End
            End If
            'セクションレコードに合致するキーを取得
            UserCSV(i).SCode = dr1.GetString(1)
        End If
        'insert文生成
        EntSql = ""
        EntKey = ""
        ' UserInfoCSVValues fills EntSql with the value list from the work record, and
        ' UserInfoCSVFields fills EntKey with the matching field list; RecordInsert receives both.
        Call UserInfoCSVValues(UserCSV(UserCSVCnt), EntSql)
        Call UserInfoCSVFields(EntKey)
        If RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", EntKey, EntSql, "311") = False Then
            End
        End If
        'DB切断
        If DBClose(cn1, "312") = False Then
            End
        End If
        ' Logging happens only after the insert and DBClose succeed. Code 1130 records the acting
        ' administrator from AdminInfo together with the raw text box values, so LogData3 holds
        ' the section code as typed, not the key read from the section record.
        Call LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1130"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        LogFile.LogData1 = txtUID.Text
        LogFile.LogData2 = txtName.Text
        LogFile.LogData3 = txtSection.Text
        Call LogWrite(LogFile)

        ' AllClear empties the form so another user can be entered without reopening it.
        Call AllClear()
        Cursor.Current = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        'MSG026 登録が完了しました。
        MsgBox(DataArea.Msg26, MsgBoxStyle.OkOnly, DataArea.Title1)

    End Sub

    ''' <summary>
    ''' A label becomes visible when its ControlInfo flag is True, and otherwise keeps the
    ''' visibility set in the designer. The question flag controls both the question and the answer
    ''' labels.
    ''' </summary>
    Private Sub FormSectionManualEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '制御テーブル確認
        If ControlInfo.UserInfoRole = True Then
            LbRole.Visible = True
        End If
        If ControlInfo.UserInfoDOB = True Then
            LbDOB.Visible = True
        End If
        If ControlInfo.UserInfoAddr = True Then
            LbAddr.Visible = True
        End If
        If ControlInfo.UserInfoTelNo = True Then
            LbTelNo.Visible = True
        End If
        If ControlInfo.UserInfoDAddr = True Then
            LbDAddr.Visible = True
        End If
        If ControlInfo.UserInfoRAddr = True Then
            LbRAddr.Visible = True
        End If
        If ControlInfo.UserInfoQuestion = True Then
            LbQuestion.Visible = True
            LbAnswer.Visible = True
        End If
        If ControlInfo.UserInfoFree = True Then
            LbFree.Visible = True
        End If
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Resets every input, selects RbMember, and deselects the question combo while restoring its
    ''' prompt text.
    ''' </summary>
    Private Sub AllClear()
        txtUID.Text = ""
        txtName.Text = ""
        txtPWD.Text = ""
        txtRole.Text = ""
        RbMember.Checked = True
        txtSection.Text = ""
        txtDOB.Text = ""
        txtAddr.Text = ""
        txtTelNo.Text = ""
        txtDaddr.Text = ""
        txtRAddr.Text = ""
        CmbQuestion.SelectedIndex = -1
        CmbQuestion.Text = "選択してください"
        txtAnswer.Text = ""
        txtFree.Text = ""
        txtNCSV.Text = ""
        txtNCSVCol.Text = ""
        txtICSV.Text = ""
        txtICSVCol.Text = ""

    End Sub
    ''' <summary>
    ''' Both browse handlers share OFDCSV, so each resets FileName and InitialDirectory before
    ''' showing the dialog. Only the bare file name is put into the text box.
    ''' </summary>
    Private Sub ButtonNCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNCSV.Click

        Dim Path, Fname As String

        With OFDCSV
            .Title = "通常セクション権限CSVファイル選択"
            .FileName = ""                                                          'ファイル名クリア
            .InitialDirectory = CSVPath
            .RestoreDirectory = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Fname = New System.IO.DirectoryInfo(.FileName).Name
                ' Path is the text in front of \Fname. For C:\csv\a.csv, Fname is a.csv, the
                ' case-insensitive InStr finds \a.csv at position 7, and Mid keeps the first 6
                ' characters, C:\csv.
                Path = Mid(.FileName, 1, InStr(1, .FileName, "\" + Fname, CompareMethod.Text) - 1)
                ' Exact string comparison with CSVPath, so a file in a subfolder or in any other
                ' folder is refused with Msg14.
                If .InitialDirectory <> Path Then
                    '指定されたCSVファイルは既定のディレクトリではないため、選択できません。
                    MsgBox(DataArea.Msg14, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                Else
                    txtNCSV.Text = Fname
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same steps as ButtonNCSV_Click, but for the independent section rights file and its text
    ''' box.
    ''' </summary>
    Private Sub ButtonICSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonICSV.Click
        Dim Path, Fname As String

        With OFDCSV
            .Title = "独立セクション権限CSVファイル選択"
            .FileName = ""                                                          'ファイル名クリア
            .InitialDirectory = CSVPath
            .RestoreDirectory = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Fname = New System.IO.DirectoryInfo(.FileName).Name
                Path = Mid(.FileName, 1, InStr(1, .FileName, "\" + Fname, CompareMethod.Text) - 1)
                If .InitialDirectory <> Path Then
                    '指定されたCSVファイルは既定のディレクトリではないため、選択できません。
                    MsgBox(DataArea.Msg14, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                Else
                    txtICSV.Text = Fname
                End If
            End If
        End With

    End Sub

    Private Sub txtDOB_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtDOB.KeyPress
        ' 数字と制御キー以外は入力不可
        If Char.IsDigit(e.KeyChar) = False AndAlso Char.IsControl(e.KeyChar) = False Then
            ' Setting Handled discards any typed key that is neither a digit nor a control key, so
            ' Backspace and similar keys keep working.
            e.Handled = True
        End If
    End Sub
End Class
