' Checks a chosen CSV file against one of three layouts (sections, users or rights) and shows
' either a success text or the first error found. The load handler reads the start folder and the
' header-marker value from application settings. The file button lets the user pick a file and
' remembers its folder. The check button reads the file line by line, skips everything up to the
' line whose first field equals the marker, and then validates each later row. Accepted section
' and user rows are stored in SectionCSV and UserCSV, counted by SectionCSVCnt and UserCSVCnt,
' which the check resets when it starts.
Imports System.Configuration

''' <summary>
''' Holds the chosen file and the layout choice between clicks, so a file must be picked with
''' ButtonFile_Click before ButtonCheck_Click does anything; with an empty path the check returns at
''' once.
''' </summary>
Public Class FormCSVCheck

    ''' <summary>
    ''' Layout selector: 1 is the section file, 2 the user file and 3 the rights file, matching the
    ''' three radio buttons; it is also used as Kind - 1 to pick the dialog title name.
    ''' </summary>
    Dim Kind As Integer
    ''' <summary>
    ''' Folder the file dialog opens in; it comes from the CSVPath setting and is replaced by the
    ''' folder of each picked file, for this session only.
    ''' </summary>
    Dim CSVPath As String
    ''' <summary>
    ''' Full path of the file to check; set by the dialog and emptied by ButtonClear_Click.
    ''' </summary>
    Dim FileName As String
    ''' <summary>
    ''' Folder part of FileName, including its trailing separator, which is copied into CSVPath.
    ''' </summary>
    Dim DirName As String
    ''' <summary>
    ''' VB file number from FreeFile, shared by FileOpen, LineInput, EOF and FileClose during one
    ''' check.
    ''' </summary>
    Dim FileNum As Integer
    Dim STrBuf As String
    ''' <summary>
    ''' Fields of the current line split on commas; quoting is not handled, so a comma inside a
    ''' value starts a new field.
    ''' </summary>
    Dim StrSep() As String

    ''' <summary>
    ''' Starts in the section layout with both text boxes empty. Both settings are read through
    ''' AppSettingsReader, which raises an exception when a key is absent, so CSVPath and CodeLine
    ''' must both be present in the configuration.
    ''' </summary>
    Private Sub FormCSVCheck_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim MyConfig As New System.Configuration.AppSettingsReader

        ' Title1 is the caption of the message box shown by the check's exception handler.
        Title1 = "CSVフォーマットチェック"

        RBSection.Checked = True
        Kind = 1
        TextFile.Text = ""
        TextResult.Text = ""
        ' ファイルパスの取得
        CSVPath = MyConfig.GetValue("CSVPath", System.Type.GetType("System.String")).ToString
        ' 改行コード
        CodeLine = MyConfig.GetValue("CodeLine", System.Type.GetType("System.String")).ToString

    End Sub

    ''' <summary>
    ''' Reads the file once from top to bottom. k counts every physical line, including header and
    ''' blank ones, so the reported Line= number matches the line a text editor shows. A failed rule
    ''' sets Result to a message with that line number and the raw line, sets p to 1 and jumps to
    ''' TheLast, which ends the read. LineCnt counts the lines after the marker, and together with p
    ''' it decides which of three texts goes into TextResult.
    ''' </summary>
    Private Sub ButtonCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCheck.Click

        ' フォーマットチェックを行います。

        Dim Result As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim p As Integer
        Dim Ret As Boolean
        Dim LineCnt As Integer
        Dim HeadLineCnt As Integer
        Dim AllNullFlg As Boolean
        Dim Err As Boolean
        Dim RStr As String
        Dim CodeLineFlg As Boolean
        ' Supply and SupplyNo run parallel to UserCSV from index 1 and hold each accepted user
        ' row's raw text and line number.
        Dim Supply() As String
        Dim SupplyNo() As Integer
        Dim DobVal As Integer

        ' フォーマットチェックを行うファイルを選択していなければ処理を抜ける
        If TextFile.Text = "" Then Exit Sub

        ' Kind is read again here because the radio buttons may have changed since the file was
        ' picked.
        If RBSection.Checked = True Then Kind = 1
        If RBUser.Checked = True Then Kind = 2
        If RBRight.Checked = True Then Kind = 3

        FileNum = FreeFile()
        ' The shared counters restart at zero, and the first accepted row uses ReDim without
        ' Preserve, so rows from an earlier check are replaced, not extended.
        SectionCSVCnt = 0
        UserCSVCnt = 0
        LineCnt = 0
        HeadLineCnt = 0
        AllNullFlg = False ' not All Null
        ' Stays True until the marker line is seen, and lines before it are header text that is
        ' not validated. If no line's first field equals CodeLine, no row is checked and the
        ' result says there are no data rows.
        CodeLineFlg = True ' 改行コードフラグ
        k = 0
        RStr = ""
        p = 0
        Result = ""
        Try

            ' The wait cursor is set and DoEvents lets it show before the blocking read starts.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()

            ' A file that cannot be opened or read raises an exception, which the Catch block
            ' below reports as Msg83.
            FileOpen(FileNum, FileName, OpenMode.Input)

            Do Until EOF(FileNum)

                ' LineInput returns one line without its line break.
                RStr = LineInput(FileNum)

                k = k + 1

                Select Case Kind

                    Case 1

                        ' Empty lines are skipped in every stage, but k has already counted them.
                        If RStr = "" Then
                            Exit Select
                        End If

                        StrSep = Split(RStr, ",")

                        If CodeLineFlg = False Then
                            ' チェック用変数初期化
                            Err = True

                            ' A row counts as blank when its only non-empty fields are at column 8
                            ' or later. Err starts True and is cleared only when a non-empty value
                            ' is found among the first seven fields. For example, ",,,,,,,x"
                            ' leaves Err True and the row is skipped, though LineCnt below still
                            ' counts it.
                            If StrSep.Length > 0 Then
                                For j = 1 To StrSep.Length
                                    If StrSep(j - 1) <> "" Then
                                        If j >= 8 Then
                                        Else
                                            Err = False
                                            Exit For
                                        End If
                                    End If
                                Next
                            Else
                                Err = False
                            End If

                            If Err = False Then

                                AllNullFlg = False

                                ' 配列数チェック

                                If StrSep.Length < 8 Then
                                    ' A section row needs at least eight fields; the file is
                                    ' closed here and the error path then continues at TheLast.
                                    FileClose(FileNum)
                                    System.Windows.Forms.Cursor.Current = Cursors.Default
                                    Application.DoEvents()

                                    ' Every error text has the same shape: the message, a CR LF
                                    ' pair built from Chr(13) and Chr(10), the 1-based line number
                                    ' k and the raw line.
                                    Result = Msg84 + Chr(13) + Chr(10) + "Line=" + _
                                        Format(k, "") & " Line Data=" & RStr

                                    p = 1

                                    GoTo TheLast
                                Else
                                    SectionCSVCnt = SectionCSVCnt + 1
                                End If

                                ' The arrays are 1-based. Index 0 is allocated but never filled,
                                ' so ReDim to the count gives one slot for each accepted row.
                                If SectionCSVCnt = 1 Then
                                    ReDim SectionCSV(SectionCSVCnt)
                                Else
                                    ReDim Preserve SectionCSV(SectionCSVCnt)
                                End If

                                With SectionCSV(SectionCSVCnt)

                                    ' Codes are cut to 20 characters with Mid and the name to 255,
                                    ' while the rights file names are kept at full length.
                                    .SCode = StrSep(0)
                                    If .SCode.Length > 20 Then .SCode = Mid(.SCode, 1, 20)
                                    .ECode = StrSep(1)
                                    If .ECode.Length > 20 Then .ECode = Mid(.ECode, 1, 20)
                                    .Name = StrSep(2)
                                    If .Name.Length > 255 Then .Name = Mid(.Name, 1, 255)

                                    .NRightFName = StrSep(3)

                                    .NRightColCode = StrSep(4)
                                    If .NRightColCode.Length > 20 Then .NRightColCode = _
                                        Mid(.NRightColCode, 1, 20)
                                    .IRightFName = StrSep(5)
                                    .IRightColCode = StrSep(6)
                                    If .IRightColCode.Length > 20 Then .IRightColCode = _
                                        Mid(.IRightColCode, 1, 20)

                                    ' 権限関連チェック不整合時はエラー
                                    '「権限定義1～3」が空白＋「権限定義4」に値が入っているデータや、
                                    '「I権限定義1」が空白で「I権限定義4」に値があるデータ
                                    Ret = RightFileCheck(.NRightFName, .NRightColCode, _
                                                         .IRightFName, .IRightColCode)
                                    ' RightFileCheck gives False when a rights file name and its
                                    ' column code are not both filled or both empty, and False
                                    ' compares equal to 0 here.
                                    If Ret = 0 Then
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg214 + Chr(13) + Chr(10) + "Line=" + _
                                            Format(k, "") + " Line Data=" + RStr
                                        p = 1
                                        GoTo TheLast
                                    End If

                                    ' 行データ保存
                                    .Ldata = RStr
                                    '　行No保存
                                    .LNo = k

                                    ' 名称未入力チェック
                                    If .Name = "" Then
                                        ' An empty name stops the check with Msg203.
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg203 + Chr(13) + Chr(10) + "Line=" + _
                                            Format(k, "") & " Line Data=" & RStr
                                        p = 1
                                        GoTo TheLast
                                    End If

                                    ' 内容は問わないが未入力はエラー
                                    Ret = NullCheck(.ECode, k, RStr)
                                    ' NullCheck tests only the length, so an ECode made of spaces
                                    ' passes.
                                    If Ret = 0 Then
                                        FileClose(FileNum)
                                        Result = Msg211 + Chr(13) + Chr(10) + "Line=" + _
                                            Format(k, "") + " Line Data=" + RStr
                                        p = 1
                                        GoTo TheLast
                                    End If


                                    ' 権限関連チェック
                                    '（「I権限定義」「I列コード」のどちらかが空白の時）
                                    If ((StrSep(3) <> "") And _
                                        StrSep(4) = "") Or _
                                        ((StrSep(5) <> "") And _
                                        StrSep(6) = "") Then
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg98 + Chr(13) + Chr(10) + "Line=" + _
                                            Format(k, "") & " Line Data=" & RStr
                                        p = 1
                                        GoTo TheLast
                                    End If

                                    ' The literal code 0000 is refused in either of the first two
                                    ' fields. The comparison is exact, so 000 or 00000 pass.
                                    If StrSep(0) = "0000" Or _
                                        StrSep(1) = "0000" Then
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg91 + Chr(13) + Chr(10) + "Line=" + _
                                            Format(k, "") & " Line Data=" & RStr
                                        p = 1
                                        GoTo TheLast
                                    End If


                                    ' Each new ECode is compared with every earlier accepted row,
                                    ' so the work grows with the square of the row count. The
                                    ' first repeat stops the check with Msg85 and reports the
                                    ' later line.
                                    If SectionCSVCnt > 1 Then
                                        For i = 1 To SectionCSVCnt - 1
                                            If SectionCSV(i).ECode = SectionCSV(SectionCSVCnt).ECode Then
                                                FileClose(FileNum)
                                                System.Windows.Forms.Cursor.Current = Cursors.Default
                                                Application.DoEvents()
                                                Result = Msg85 + Chr(13) + Chr(10) + "Line=" + _
                                                    Format(k, "") + " Line Data=" + RStr
                                                p = 1
                                                GoTo TheLast
                                            End If
                                        Next
                                    End If

                                End With

                            End If

                            ' Counted for every non-empty line after the marker, including rows
                            ' treated as blank above.
                            LineCnt = LineCnt + 1

                        Else

                            ' The marker line is recognised only by its first field and is not
                            ' validated itself in this layout.
                            If StrSep(0) = CodeLine Then

                                CodeLineFlg = False

                            End If
                        End If


                    Case 2

                        ' HeadLineCnt is increased before the empty-line test, so it counts every
                        ' line up to and including the marker line, blank ones too.
                        If CodeLineFlg = True Then
                            HeadLineCnt = HeadLineCnt + 1
                        End If

                        If RStr = "" Then
                            Exit Select
                        End If

                        StrSep = Split(RStr, ",")

                        If CodeLineFlg = False Then
                            ' チェック用変数初期化
                            Err = True

                            If StrSep.Length > 0 Then
                                For j = 1 To StrSep.Length
                                    If StrSep(j - 1) <> "" Then
                                        ' The blank-row rule is the same as in the section layout
                                        ' but with a limit of 15: a row whose only non-empty
                                        ' fields are at column 15 or later is skipped.
                                        If j >= 15 Then
                                        Else
                                            Err = False
                                            Exit For
                                        End If
                                    End If
                                Next
                            Else
                                Err = False
                            End If

                            If Err = False Then

                                AllNullFlg = False

                                ' 配列数チェック

                                If StrSep.Length < 19 Then
                                    ' A user row needs at least 19 fields; indices 0 to 17 are
                                    ' read below.
                                    FileClose(FileNum)
                                    System.Windows.Forms.Cursor.Current = Cursors.Default
                                    Application.DoEvents()

                                    Result = Msg84 + Chr(13) + Chr(10) + "Line=" + _
                                        Format(k, "") & " Line Data=" & RStr

                                    p = 1


                                    GoTo TheLast
                                Else
                                    UserCSVCnt = UserCSVCnt + 1
                                End If

                                ' The three arrays are resized together so that one index
                                ' addresses the parsed row, its raw text and its line number.
                                If UserCSVCnt = 1 Then
                                    ReDim UserCSV(UserCSVCnt)
                                    ReDim Supply(UserCSVCnt)
                                    ReDim SupplyNo(UserCSVCnt)
                                Else
                                    ReDim Preserve UserCSV(UserCSVCnt)
                                    ReDim Preserve Supply(UserCSVCnt)
                                    ReDim Preserve SupplyNo(UserCSVCnt)
                                End If
                                ' 行データ保存
                                Supply(UserCSVCnt) = RStr
                                '　行No保存
                                SupplyNo(UserCSVCnt) = k

                                ' Fields map by position: 0 UID, 1 password, 2 name, 3 role, 4 the
                                ' Admin flag, 5 section code, 6 birth date, 7 address, 8 phone, 9
                                ' free text, 10 and 11 mail addresses, 12 question, 13 answer, and
                                ' 14 to 17 the rights pairs.
                                With UserCSV(UserCSVCnt)
                                    'データ登録日付
                                    .EntryDate = Now
                                    ' UID
                                    .UID = StrSep(0)
                                    ' UIDチェック
                                    ' ・桁数超過・未入力はエラー
                                    If .UID = "" Or .UID.Length > 30 Then
                                        ' An empty UID, or one longer than 30 characters, stops
                                        ' the check with Msg212.
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg212 + Msg110 + Chr(13) + Chr(10) + _
                                        "Line=" + Format(k, "") + " Line Data=" + RStr

                                        p = 1
                                        GoTo TheLast
                                    End If


                                    ' パスワード
                                    ' （未チェック項目）
                                    '　　パスワードの規則は運用マニュアルにて決定する
                                    .PWD = StrSep(1)
                                    ' The password is only truncated; no content rule is applied
                                    ' to it.
                                    If .PWD.Length > 255 Then .PWD = _
                                        Mid(.PWD, 1, 255)

                                    ' 見出し名
                                    .Name = StrSep(2)
                                    If .Name.Length > 255 Then .Name = _
                                        Mid(.Name, 1, 255)

                                    ' 権限
                                    .Role = StrSep(3)
                                    If .Role.Length > 255 Then .Role = _
                                        Mid(.Role, 1, 255)

                                    ' 属性（管理者または一般ユーザ）
                                    .Kind = True ' 一般ユーザ
                                    ' Only the exact, case-sensitive text Admin sets Kind to
                                    ' False; any other value, including an empty one, means an
                                    ' ordinary user.
                                    If StrSep(4) = "Admin" Then .Kind = False

                                    'セクションコード
                                    .SCode = StrSep(5)
                                    ' セクションコードチェック
                                    ' ・未入力はエラー
                                    Ret = NullCheck(.SCode, k, RStr)
                                    ' A missing section code stops the check with Msg15.
                                    If Ret = 0 Then
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg15 + Msg110 + Chr(13) + Chr(10) + _
                                        "Line=" + Format(k, "") + " Line Data=" + RStr

                                        p = 1
                                        GoTo TheLast
                                    End If

                                    ' 誕生日
                                    ' 桁数＝8桁　数字のみ
                                    .DOB = -1
                                    ' The birth date must be exactly eight characters that
                                    ' Integer.TryParse accepts, or empty, which leaves DOB at -1.
                                    ' Any other length fails with Msg107, and DOBCheck further
                                    ' down tests whether the value is a real date.
                                    If StrSep(6).Length = 8 Then
                                        If Integer.TryParse(StrSep(6), DobVal) Then
                                            .DOB = DobVal
                                        Else
                                            FileClose(FileNum)
                                            System.Windows.Forms.Cursor.Current = Cursors.Default
                                            Application.DoEvents()
                                            Result = Msg107 + Msg110 + Chr(13) + Chr(10) + _
                                            "Line=" + Format(k, "") + " Line Data=" + RStr

                                            p = 1
                                            GoTo TheLast
                                        End If
                                    ElseIf StrSep(6).Length = 0 Then
                                        '空白はOK
                                    Else
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg107 + Msg110 + Chr(13) + Chr(10) + _
                                        "Line=" + Format(k, "") + " Line Data=" + RStr

                                        p = 1
                                        GoTo TheLast
                                    End If


                                    ' 住所
                                    .Addr = StrSep(7)
                                    If .Addr.Length > 255 Then .Addr = _
                                        Mid(.Addr, 1, 255)

                                    ' 電話番号
                                    .TelNo = StrSep(8)
                                    ' The phone number is cut to 50 characters, the other text
                                    ' fields to 255.
                                    If .TelNo.Length > 50 Then .TelNo = _
                                        Mid(.TelNo, 1, 50)

                                    ' フリー
                                    .Free = StrSep(9)


                                    ' 電子メール
                                    .DAddr = StrSep(10)
                                    If .DAddr.Length > 255 Then .DAddr = _
                                        Mid(.DAddr, 1, 255)
                                    .RAddr = StrSep(11)
                                    If .RAddr.Length > 255 Then .RAddr = _
                                        Mid(.RAddr, 1, 255)
                                    ' CloseMark and Closedate get fixed values, and EntryDate and
                                    ' Closedate both take the time at which this row is parsed.
                                    .CloseMark = False
                                    .Closedate = Now


                                    ' Question stays -1 unless the field is a single character
                                    ' that IsNumeric accepts. So 3 becomes 3, while 10 or a letter
                                    ' leave -1, which means no question.
                                    .Question = -1
                                    If StrSep(12).Length = 1 Then
                                        If IsNumeric(StrSep(12)) Then
                                            .Question = Integer.Parse(StrSep(12))
                                        End If

                                    End If
                                    'Answer
                                    .Answer = StrSep(13)
                                    If .Answer.Length > 255 Then .Answer = _
                                        Mid(.Answer, 1, 255)
                                    ' 権限関連
                                    .NRightFName = StrSep(14)

                                    .NRightColCode = StrSep(15)
                                    If .NRightColCode.Length > 20 Then .NRightColCode = _
                                        Mid(.NRightColCode, 1, 20)

                                    .IRightFName = StrSep(16)
                                    .IRightColCode = StrSep(17)
                                    If .IRightColCode.Length > 20 Then .IRightColCode = _
                                        Mid(.IRightColCode, 1, 20)

                                    ' 権限関連チェック不整合時はエラー
                                    ' ・「権限定義1～3」が空白＋「権限定義4」に値が入っているデータや、
                                    '   「I権限定義1」が空白で「I権限定義4」に値があるデータ
                                    Ret = RightFileCheck(.NRightFName, .NRightColCode, _
                                                         .IRightFName, .IRightColCode)
                                    ' The two rights pairs in columns 14 to 17 follow the same
                                    ' both-or-neither rule as in the section layout.
                                    If Ret = 0 Then
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg214 + Chr(13) + Chr(10) + "Line=" + _
                                            Format(k, "") + " Line Data=" + RStr
                                        p = 1
                                        GoTo TheLast
                                    End If

                                    ' The reserve fields are given fixed defaults that do not
                                    ' depend on the row.
                                    .Reserve1 = 0
                                    .Reserve2 = False
                                    .Reserve3 = ""

                                    ' Question
                                    ' 値がセットされている場合は音声での回答とする
                                    ' ・「1」「2」「3」「4」以外はエラーとする
                                    '　・1～4　→　「Answer」全てのNo(1～4)を対象とする
                                    If (.Question > 4) Then
                                        ' Question holds at most one digit, so this rejects 5 to
                                        ' 9, and 0 to 4 pass.
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg105 + Msg110 + Chr(13) + Chr(10) + _
                                        "Line=" + Format(k, "") + " Line Data=" + RStr
                                        p = 1
                                        GoTo TheLast

                                    End If
                                    ' Answerチェック
                                    ' Question = -1　であった場合:Anser有りとする
                                    ' Answer入力なしはエラーとする
                                    If ((.Question <> -1) And .Answer = "") Then
                                        ' A set question needs an answer; when Question is -1, an
                                        ' empty answer is allowed.
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg13 + Msg110 + Chr(13) + Chr(10) + _
                                        "Line=" + Format(k, "") + " Line Data=" + RStr
                                        p = 1
                                        GoTo TheLast
                                    End If

                                    '　UID未入力（NULL）や、桁数超過、“000000”としての入力、追加時点で重複する
                                    If (.UID = "000000") Or _
                                         .UID.Length <= 0 Or _
                                        (.UID.Length) > 30 Then
                                        ' Empty and over-long UIDs were already refused with
                                        ' Msg212, so the only new case this test catches is the
                                        ' reserved UID 000000.
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg106 + Msg110 + Chr(13) + Chr(10) + _
                                        "Line=" + Format(k, "") + " Line Data=" + RStr
                                        p = 1
                                        GoTo TheLast
                                    End If

                                    ' 誕生日（未入力ok）、日付以外はエラーとする
                                    If .DOB <> -1 Then
                                        ' The date check runs only when a birth date was given.
                                        Ret = DOBCheck(.DOB)
                                        If Ret = 0 Then
                                            FileClose(FileNum)
                                            System.Windows.Forms.Cursor.Current = Cursors.Default
                                            Application.DoEvents()
                                            Result = Msg107 + Msg110 + Chr(13) + Chr(10) + _
                                            "Line=" + Format(k, "") + " Line Data=" + RStr
                                            p = 1
                                            GoTo TheLast
                                        End If
                                    End If

                                    ' Duplicate UIDs are found without regard to case by
                                    ' upper-casing both sides, so abc and ABC clash. The later
                                    ' line is reported with Msg103.
                                    If UserCSVCnt > 1 Then
                                        For i = 1 To UserCSVCnt - 1
                                            ' 入力値の大文字小文字を同一として扱う 
                                            If UserCSV(i).UID.ToUpper() = .UID.ToUpper() Then
                                                FileClose(FileNum)
                                                System.Windows.Forms.Cursor.Current = Cursors.Default
                                                Application.DoEvents()
                                                Result = Msg103 + Msg110 + Chr(13) + Chr(10) + _
                                                "Line=" + Format(k, "") + " Line Data=" + RStr
                                                p = 1
                                                GoTo TheLast
                                            End If
                                        Next
                                    End If
                                End With

                            End If

                            ' Counted for every non-empty line after the marker, whether or not a
                            ' user row was stored.
                            LineCnt = LineCnt + 1

                        Else

                            If StrSep(0) = CodeLine Then

                                CodeLineFlg = False

                            End If
                        End If


                    Case 3

                        ' Rights layout: data rows give a section code followed by mark columns,
                        ' and the marker line carries the column names.
                        If RStr = "" Then
                            Exit Select
                        End If

                        'Line split
                        StrSep = Split(RStr, ",")

                        If CodeLineFlg = False Then
                            ' チェック用変数初期化
                            Err = True

                            If StrSep.Length > 0 Then
                                For j = 1 To StrSep.Length
                                    If StrSep(j - 1) <> "" Then
                                        ' The same blank-row rule as the user layout: a row whose
                                        ' only non-empty fields are at column 15 or later is
                                        ' skipped.
                                        If j >= 15 Then
                                        Else
                                            Err = False
                                            Exit For
                                        End If
                                    End If
                                Next
                            Else
                                Err = False
                            End If

                            If Err = False Then


                                ' Rows with an empty first field are passed over without being
                                ' stored, yet LineCnt still counts them.
                                If StrSep(0) <> "" Then
                                    ' SCode重複
                                    If SectionCSVCnt > 0 Then
                                        ' SectionCSV is reused here to hold the section codes from
                                        ' the rights file. Any earlier code equal to this field
                                        ' stops the check with Msg85.
                                        For i = 1 To SectionCSVCnt
                                            If SectionCSV(i).SCode = StrSep(0) Then
                                                FileClose(FileNum)
                                                System.Windows.Forms.Cursor.Current = Cursors.Default
                                                Application.DoEvents()
                                                Result = Msg85 + Chr(13) + Chr(10) + "Line=" + _
                                                    Format(k, "") + " Line Data=" + RStr
                                                p = 1
                                                GoTo TheLast
                                            End If
                                        Next
                                    End If
                                    ' チェック：2列目以降が空白または「○」以外であればエラーとする

                                    For i = 2 To StrSep.Length
                                        ' Each field from column 2 on must be empty or the mark ○,
                                        ' and anything else gives Msg84. For example, A01,○,,○
                                        ' passes and A01,x fails.
                                        If StrSep(i - 1) <> "" And _
                                            StrSep(i - 1) <> "○" Then
                                            FileClose(FileNum)
                                            System.Windows.Forms.Cursor.Current = Cursors.Default
                                            Application.DoEvents()
                                            Result = Msg84 + Chr(13) + Chr(10) + "Line=" + _
                                                Format(k, "") & " Line Data=" & RStr
                                            p = 1
                                            GoTo TheLast
                                        End If
                                    Next

                                    ' The accepted code is appended using the same 1-based growth
                                    ' as the section layout.
                                    SectionCSVCnt = SectionCSVCnt + 1

                                    If SectionCSVCnt = 1 Then
                                        ReDim SectionCSV(SectionCSVCnt)
                                    Else
                                        ReDim Preserve SectionCSV(SectionCSVCnt)
                                    End If

                                    With SectionCSV(SectionCSVCnt)

                                        ' Only the code is kept, cut to 20 characters; the mark
                                        ' columns are not stored.
                                        .SCode = StrSep(0)
                                        If .SCode.Length > 20 Then .SCode = Mid(.SCode, 1, 20)

                                    End With

                                End If

                            End If

                            ' Counted for every non-empty line after the marker.
                            LineCnt = LineCnt + 1

                        Else
                            ' 権限情報ファイル用
                            If StrSep(0) = CodeLine Then

                                ' In this layout the marker line is also the column header. Once
                                ' it is recognised, the same line must have at least two fields,
                                ' each field from the second on must be non-empty, and no two of
                                ' those fields may be equal.
                                CodeLineFlg = False

                                ' 0桁であればエラー！
                                If StrSep.Length < 2 Then
                                    ' A marker with no column name after it fails with Msg84.
                                    FileClose(FileNum)
                                    System.Windows.Forms.Cursor.Current = Cursors.Default
                                    Application.DoEvents()
                                    Result = Msg84 + Chr(13) + Chr(10) + "Line=" + _
                                        Format(k, "") & " Line Data=" & RStr
                                    p = 1
                                    GoTo TheLast
                                End If

                                ' チェック：最低、セクションコード、名称の2列が無ければエラーとする
                                For i = 2 To StrSep.Length
                                    ' An empty column name anywhere from the second field on fails
                                    ' with Msg84.
                                    If StrSep(i - 1) = "" Then
                                        FileClose(FileNum)
                                        System.Windows.Forms.Cursor.Current = Cursors.Default
                                        Application.DoEvents()
                                        Result = Msg84 + Chr(13) + Chr(10) + "Line=" + _
                                            Format(k, "") & " Line Data=" & RStr
                                        p = 1
                                        GoTo TheLast
                                    End If
                                Next

                                ' チェック：項目名重複
                                If StrSep.Length > 2 Then
                                    ' Every column name is compared with each later one. For a
                                    ' header of marker,X,Y,X, the pair X and X stops the check
                                    ' with Msg215.
                                    For i = 2 To StrSep.Length - 1
                                        For j = i + 1 To StrSep.Length
                                            If StrSep(i - 1) = StrSep(j - 1) Then
                                                FileClose(FileNum)
                                                System.Windows.Forms.Cursor.Current = Cursors.Default
                                                Application.DoEvents()
                                                Result = Msg215 + Chr(13) + Chr(10) + "Line=" + _
                                                    Format(k, "") & " Line Data=" & RStr
                                                p = 1
                                                GoTo TheLast
                                            End If
                                        Next
                                    Next
                                End If

                            End If
                        End If

                End Select
            Loop
' Both the normal end of file and every error jump land here, and the file is closed on both
' paths.
TheLast:

            FileClose(FileNum)


        Catch ex As Exception

            ' Any exception ends the check with Msg83. A message box shows it at once, with the
            ' current line when at least one line was read, and Result also carries it into
            ' TextResult.
            FileClose(FileNum)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Application.DoEvents()
            Result = Msg83
            p = 1
            If k <> 0 Then
                MsgBox(Msg83 + Chr(13) + Chr(10) + "Line=" + _
                                            Format(k, "") & " Line Data=" & RStr, MsgBoxStyle.OkOnly, Title1)
            Else
                MsgBox(Msg83, MsgBoxStyle.OkOnly, Title1)
            End If


        End Try

        ' With p at 0, LineCnt above zero reports success and zero counted lines reports that
        ' there are no data rows; any error shows Result in either case.
        If LineCnt > 0 Then

            If p = 0 Then
                TextResult.Text = "チェック結果は正常です。"
            Else
                TextResult.Text = Result
            End If

        Else
            If p = 0 Then
                TextResult.Text = "データ行が1行もありません。"
            Else
                TextResult.Text = Result
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the file dialog for the current layout, and on OK stores the full path, shows it in
    ''' TextFile and remembers its folder.
    ''' </summary>
    Private Sub ButtonFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFile.Click

        ' Display names of the three layouts, picked by Kind - 1 for the dialog title.
        Dim Kbn(2) As String
        Kbn(0) = "セクション"
        Kbn(1) = "ユーザ"
        Kbn(2) = "権限"


        If RBSection.Checked = True Then Kind = 1
        If RBUser.Checked = True Then Kind = 2
        If RBRight.Checked = True Then Kind = 3

        With OfdCSV

            .Title = "チェック対象「" + Kbn(Kind - 1) + "」CSVファイル選択"
            .FileName = ""

            ' The dialog starts in the configured folder, or in the folder of the last picked
            ' file.
            .InitialDirectory = CSVPath
            If .ShowDialog() = DialogResult.OK Then

                'ファイル名の取得とフルパスの取得
                FileName = OfdCSV.FileName

                ' DirectoryInfo(...).Name gives the last path segment, which is the file name
                ' itself. Mid up to one character before its first position keeps the folder with
                ' its trailing backslash. For C:\data\a.csv, a.csv starts at position 9, so
                ' DirName is C:\data\.
                DirName = Mid(FileName, 1, InStr(FileName, _
                        (New System.IO.DirectoryInfo(OfdCSV.FileName)).Name) - 1)

                Me.TextFile.Text = FileName
                ' The next dialog opens in the folder of this file.
                CSVPath = DirName

            End If
        End With

    End Sub

    ''' <summary>
    ''' End stops the whole application at once, without the usual form closing events.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        End

    End Sub

    Function RightFileCheck(ByVal NRightFName As String, _
                            ByVal NRightColCode As String, _
                            ByVal IRightFName As String, _
                            ByVal IRightColCode As String) As Boolean

        ' 権限関連チェック
        ' 1.「権限定義1～3」が空白＋「権限定義4」に値が入っているデータや、
        '     「I権限定義1」が空白で「I権限定義4」に値があるデータ

        RightFileCheck = 1 ' OK

        If NRightFName = "" And _
            NRightColCode <> "" Then
            RightFileCheck = 0 '  NG
        End If
        If NRightFName <> "" And _
            NRightColCode = "" Then
            RightFileCheck = 0 ' NG
        End If

        If IRightFName = "" And _
            IRightColCode <> "" Then
            RightFileCheck = 0 '  NG
        End If
        If IRightFName <> "" And _
            IRightColCode = "" Then
            RightFileCheck = 0 '  NG
        End If

    End Function

    ''' <summary>
    ''' Returns True only when Str has at least one character; a string of spaces counts as filled.
    ''' </summary>
    Function NullCheck(ByVal Str As String, _
                        ByVal LineNo As Integer, _
                        ByVal LineData As String) As Boolean

        ' 桁数=0はエラーとする
        NullCheck = 0 ' NG

        If Str.Length > 0 Then
            NullCheck = 1 ' OK
        End If

    End Function

    ''' <summary>
    ''' Splits a yyyymmdd number into year, month and day and lets IsDate judge the text, so the
    ''' result follows the date rules of the current culture. The / divisions are floating-point and
    ''' CInt rounds: for 19850615, 1985.0615 gives year 1985, 6.15 gives month 6 and the day is 15,
    ''' making 1985/6/15. A day of 50 or more pushes the month up: 19850655 gives 6.55, rounded to
    ''' 7, and a day of -45, which IsDate rejects.
    ''' </summary>
    Function DOBCheck(ByVal DOB As Integer) As Boolean

        Dim DobDay As Integer
        Dim DobMonth As Integer
        Dim DobYear As Integer
        Dim DateStr As String

        DobYear = CInt(DOB / 10000)
        DobMonth = CInt((DOB - (DobYear * 10000)) / 100)
        DobDay = (DOB - (DobYear * 10000) - (DobMonth * 100))

        DateStr = Format(DobYear, "") & "/" & Format(DobMonth, "") & "/" & _
                    Format(DobDay, "")

        DOBCheck = IsDate(DateStr)

    End Function

    ''' <summary>
    ''' Clears the chosen file and the result text; the start folder and the arrays filled by the
    ''' last check are left as they are.
    ''' </summary>
    Private Sub ButtonClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClear.Click

        ' 選択されているファイル、チェック結果をクリアします。

        FileName = ""
        TextFile.Text = ""
        TextResult.Text = ""
    End Sub
End Class
