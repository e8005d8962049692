''' <summary>
''' Holds two prompt strings about initializing the VelvoMex database and four routines for the
''' work-area structures in DataArea. ControlWkClear puts default values into a control structure,
''' and ControlRead fills the same structure from one database row. SectionWkClear resets a section
''' structure and UserWkClear resets a user structure. ControlRead uses the shared DBFunction
''' objects cn1, cmd1 and dr1: RecordGet is called first, and every field is then taken from dr1 by
''' column position. Each routine takes its structure ByRef, so the changes land in the caller's
''' variable.
''' </summary>
Module VelvoMexInit
    ' ###2007.01.23 Ver5.5.2 ステータスメッセージ追加  弊社標準化
    Public MsgA As String = "MsgA VelvoMexデータベースを初期化します。よろしいですか？"
    Public MsgB As String = "MsgB VelvoMexデータベースを初期化しました。"

    '***********************************************************************************
    '機能：ワークエリア（ControlWk）クリア
    '引数：   IN/OUT  :ControlInfo_STR
    '戻値：なし
    '***********************************************************************************
    Public Sub ControlWkClear(ByRef CtrlWk As DataArea.ControlInfo_STR)

        ' Sets every default value in one With block. EvalVersion, EvalCount, LisenseInfo1 to
        ' LisenseInfo3, SuperPWD and RegName are not assigned here, so those fields keep whatever
        ' values the caller's structure already had; only ControlRead sets them.
        With CtrlWk

            .AllRight = False                   ' 全権限種別
            .RightMethod = True                 ' 利権付与方法
            .NRight = True                      ' ノーマル発行機能使用
            .IndRight = True                    ' 個別発行機能使用
            .MailNotice = False                 ' メール通知            2006.12.05 Ver5.5.0 メール通知機能追加
            .SelfEntry = True                   ' 自己登録              2007.02.02 Ver5.5.3 自己登録機能追加
            ' ----- 2006.03.06 Ver5.1.2 SmartCircule Fix No.9 S -----
            .LogLoginout = False                ' ログ情報（ログイン・ログアウト）
            .LogPWDChange = True                ' ログ情報（パスワード変更）
            .LogQAChange = True                 ' ログ情報（セキュリティ情報変更）
            .LogDAddrChange = True              ' ログ情報（配布先アドレス変更）
            .LogRAddrChange = True              ' ログ情報（返信先アドレス変更）
            .LogRoleChange = False              ' ログ情報（ロール変更）
            .LogOtherProfileChange = False      ' ログ情報（その他プロフィール変更）
            ' ----- 2006.03.06 Ver5.1.2 SmartCircule Fix No.9 E -----

            .LogSend = False                    ' ログ情報（送信）
            .LogSendConfirm = False             ' ログ情報（配信確認送信）
            .LogResultSave = False              ' ログ情報（送信結果保存）
            .LogAttachResultSave = False        ' ログ情報（送信添付結果保存）
            .LogSendCancel = False              ' ログ情報（送信中止） ' 2006.02.06 ADD
            .LogRead = False                    ' ログ情報（既読）
            .LogAttachSave = False              ' ログ情報（添付保存）
            .LogResAttachSave = False           ' ログ情報（返信添付保存）
            .LogResponse = False                ' ログ情報（返信）
            .LogAttachResponse = False          ' ログ情報（添付返信）
            .LogTimerDelete = False             ' ログ情報（自動削除）
            .LogTimerDelDataDelete = False      ' ログ情報（自動削除情報削除）
            ' TimeLimit, LogTimeLimit, TimerOperationTime, TimerOperationDay and
            ' TimerOperationRetry are integers, and ControlRead reads them back with GetInt32 from
            ' columns 25 to 29 in this same order.
            .TimeLimit = 180                    ' 有効期限                      ' 2006.02.22 FIX
            .LogTimeLimit = 360                 ' ログ情報 ' 2006.02.22 FIX
            .TimerOperationTime = 3             ' 自動削除時間                  ' 2006.03.13 FIX
            .TimerOperationDay = 2              ' 自動削除（再試行までの時間）  ' 2006.03.13 FIX
            .TimerOperationRetry = 60           ' 自動削除（再試行回数）        ' 2006.03.13 FIX
            .ExpireDateDisp = True              ' 期限日以降データ              ' 2006.05.04 FIX
            .DispControl = False                ' 表示制御                      ' 2006.08.16 Ver5.3 ログイン制御機能追加
            .LoginControl = False               ' ログイン制御                  ' 2006.08.16 Ver5.3 ログイン制御機能追加
            .ModeStatue = True                  ' モード                        ' 2006.09.06 Ver5.5 多言語化対応
            ' LoginTimeLimit (60) and NoActionTimeout (3) are not next to each other in the row.
            ' ControlRead reads them from columns 38 and 40, with LisenseInfo2 between them.
            .LoginTimeLimit = 60                ' ログイン制御時間              ' 2006.10.10 Ver5.5.0 無操作時タイムアウト機能追加
            .NoActionTimeout = 3                ' 無操作時タイムアウト          ' 2006.10.10 Ver5.5.0 無操作時タイムアウト機能追加
            .UserInfoRole = False               ' ユーザ情報 - ロール           ' 2006.11.20 Ver5.5.0 ユーザー情報変更制御機能追加
            .UserInfoDOB = False                ' ユーザ情報 - 生年月日         ' 2006.11.20 Ver5.5.0 ユーザー情報変更制御機能追加
            .UserInfoAddr = False               ' ユーザ情報 - 住所             ' 2006.11.20 Ver5.5.0 ユーザー情報変更制御機能追加
            .UserInfoTelNo = False              ' ユーザ情報 - 電話番号         ' 2006.11.20 Ver5.5.0 ユーザー情報変更制御機能追加
            .UserInfoDAddr = False              ' ユーザ情報 - 配布先アドレス   ' 2006.11.20 Ver5.5.0 ユーザー情報変更制御機能追加
            .UserInfoRAddr = False              ' ユーザ情報 - 返信先アドレス   ' 2006.11.20 Ver5.5.0 ユーザー情報変更制御機能追加
            .UserInfoQuestion = False           ' ユーザ情報 - 秘密の質問       ' 2006.11.20 Ver5.5.0 ユーザー情報変更制御機能追加
            .UserInfoAnswer = False             ' ユーザ情報 - 秘密の質問の答え ' 2006.11.20 Ver5.5.0 ユーザー情報変更制御機能追加
            .UserInfoFree = False               ' ユーザ情報 - フリー情報       ' 2006.11.20 Ver5.5.0 ユーザー情報変更制御機能追加
            ' Empty strings here match the value ControlRead stores when a string column is
            ' DBNull, so a cleared structure and one read from a row with null text fields hold
            ' the same values.
            .SMTPServer = ""                    ' SMTPサーバー                  '2007.01.31 Ver5.5.2 メール通知機能移行改定
            .SenderAddr = ""                    ' 送信者アドレス                '2007.01.31 Ver5.5.2 メール通知機能移行改定
            .Reserve1 = ""                      ' 予備項目１    ' 2006.07.21
            .Reserve2 = ""                      ' 予備項目２    ' 2006.07.21
            .NoAuthSectDisp = False             ' 閲覧権限なし所属表示          ' 2007.04.12 Ver5.5.3-3 整合性チェック 所属表示
            .Other1 = ""                        ' その他１      ' 2006.07.21
            .Other2 = False                     ' その他２      ' 2006.07.21
            .Other3 = 0                         ' その他３      ' 2006.07.21
            .Reserve3 = 0                       ' 予備項目３    ' 2006.07.21
            .Reserve4 = False                   ' 予備項目４    ' 2006.07.21
            .Reserve5 = ""                      ' 予備項目５    ' 2006.07.21
        End With

    End Sub

    '***********************************************************************************
    '機能：コントロール情報をワークエリア（ControlWk）に読み込む
    '引数：   IN/OUT  :ControlInfo_STR
    '戻値：なし
    '***********************************************************************************
    Public Sub ControlRead(ByRef CtrlWk As DataArea.ControlInfo_STR)
        ' Cnt starts at zero and is passed to RecordGet; this routine does not use its value
        ' afterwards.
        Dim Cnt As Integer = 0

        ' RecordGet works on the shared cn1, cmd1 and dr1, and the lines below read straight from
        ' dr1. For that reason dr1 must already be positioned on the ControlInfo row when this
        ' call returns.
        DBFunction.RecordGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, "VelvoMex1", "ControlInfo", "", Cnt, "40")

        ' Every field is read by ordinal, from 0 to 62, so the column order of the query result
        ' must match this list exactly. For example, if one column were inserted before ordinal
        ' 25, TimeLimit would take the value of the column that used to be LogTimerDelete. Only
        ' the string columns are guarded with IsDBNull; the boolean and integer columns are read
        ' directly.
        With CtrlWk
            .AllRight = DBFunction.dr1.GetBoolean(0)
            .RightMethod = DBFunction.dr1.GetBoolean(1)
            .NRight = DBFunction.dr1.GetBoolean(2)
            .IndRight = DBFunction.dr1.GetBoolean(3)
            .MailNotice = DBFunction.dr1.GetBoolean(4)
            .SelfEntry = DBFunction.dr1.GetBoolean(5)
            .LogLoginout = DBFunction.dr1.GetBoolean(6)
            .LogPWDChange = DBFunction.dr1.GetBoolean(7)
            .LogQAChange = DBFunction.dr1.GetBoolean(8)
            .LogDAddrChange = DBFunction.dr1.GetBoolean(9)
            .LogRAddrChange = DBFunction.dr1.GetBoolean(10)
            .LogRoleChange = DBFunction.dr1.GetBoolean(11)
            .LogOtherProfileChange = DBFunction.dr1.GetBoolean(12)
            .LogSend = DBFunction.dr1.GetBoolean(13)
            .LogSendConfirm = DBFunction.dr1.GetBoolean(14)
            .LogResultSave = DBFunction.dr1.GetBoolean(15)
            .LogAttachResultSave = DBFunction.dr1.GetBoolean(16)
            .LogSendCancel = DBFunction.dr1.GetBoolean(17)
            .LogRead = DBFunction.dr1.GetBoolean(18)
            .LogAttachSave = DBFunction.dr1.GetBoolean(19)
            .LogResAttachSave = DBFunction.dr1.GetBoolean(20)
            .LogResponse = DBFunction.dr1.GetBoolean(21)
            .LogAttachResponse = DBFunction.dr1.GetBoolean(22)
            .LogTimerDelete = DBFunction.dr1.GetBoolean(23)
            .LogTimerDelDataDelete = DBFunction.dr1.GetBoolean(24)
            .TimeLimit = DBFunction.dr1.GetInt32(25)
            .LogTimeLimit = DBFunction.dr1.GetInt32(26)
            .TimerOperationTime = DBFunction.dr1.GetInt32(27)
            .TimerOperationDay = DBFunction.dr1.GetInt32(28)
            .TimerOperationRetry = DBFunction.dr1.GetInt32(29)
            .ExpireDateDisp = DBFunction.dr1.GetBoolean(30)
            .DispControl = DBFunction.dr1.GetBoolean(31)
            .LoginControl = DBFunction.dr1.GetBoolean(32)
            .ModeStatue = DBFunction.dr1.GetBoolean(33)
            ' EvalVersion and EvalCount (columns 34 and 35) come only from the database, because
            ' ControlWkClear leaves them unchanged.
            .EvalVersion = DBFunction.dr1.GetBoolean(34)
            .EvalCount = DBFunction.dr1.GetInt32(35)
            ' Each nullable text column uses the same pattern: the value if one is present,
            ' otherwise an empty string. Later code can therefore compare these fields with ""
            ' without checking for Nothing.
            If Not DBFunction.dr1.IsDBNull(36) Then
                .LisenseInfo1 = DBFunction.dr1.GetString(36)
            Else
                .LisenseInfo1 = ""
            End If
            If Not DBFunction.dr1.IsDBNull(37) Then
                .SuperPWD = DBFunction.dr1.GetString(37)
            Else
                .SuperPWD = ""
            End If
            ' LoginTimeLimit sits at column 38, between the SuperPWD and LisenseInfo2 strings. The
            ' database order therefore differs from the order of assignments in ControlWkClear,
            ' and each ordinal must be checked on its own.
            .LoginTimeLimit = DBFunction.dr1.GetInt32(38)
            If Not DBFunction.dr1.IsDBNull(39) Then
                .LisenseInfo2 = DBFunction.dr1.GetString(39)
            Else
                .LisenseInfo2 = ""
            End If
            .NoActionTimeout = DBFunction.dr1.GetInt32(40)
            .UserInfoRole = DBFunction.dr1.GetBoolean(41)
            .UserInfoDOB = DBFunction.dr1.GetBoolean(42)
            .UserInfoAddr = DBFunction.dr1.GetBoolean(43)
            .UserInfoTelNo = DBFunction.dr1.GetBoolean(44)
            .UserInfoDAddr = DBFunction.dr1.GetBoolean(45)
            .UserInfoRAddr = DBFunction.dr1.GetBoolean(46)
            .UserInfoQuestion = DBFunction.dr1.GetBoolean(47)
            .UserInfoAnswer = DBFunction.dr1.GetBoolean(48)
            .UserInfoFree = DBFunction.dr1.GetBoolean(49)
            If Not DBFunction.dr1.IsDBNull(50) Then
                .LisenseInfo3 = DBFunction.dr1.GetString(50)
            Else
                .LisenseInfo3 = ""
            End If
            If Not DBFunction.dr1.IsDBNull(51) Then
                .SMTPServer = DBFunction.dr1.GetString(51)
            Else
                .SMTPServer = ""
            End If
            If Not DBFunction.dr1.IsDBNull(52) Then
                .SenderAddr = DBFunction.dr1.GetString(52)
            Else
                .SenderAddr = ""
            End If
            If Not DBFunction.dr1.IsDBNull(53) Then
                .Reserve1 = DBFunction.dr1.GetString(53)
            Else
                .Reserve1 = ""
            End If
            If Not DBFunction.dr1.IsDBNull(54) Then
                .Reserve2 = DBFunction.dr1.GetString(54)
            Else
                .Reserve2 = ""
            End If
            If Not DBFunction.dr1.IsDBNull(55) Then
                .Other1 = DBFunction.dr1.GetString(55)
            Else
                .Other1 = ""
            End If
            ' Other2 and Other3 are read as Boolean and Int32, which matches the False and 0 types
            ' that ControlWkClear gives them.
            .Other2 = DBFunction.dr1.GetBoolean(56)
            .Other3 = DBFunction.dr1.GetInt32(57)
            If Not DBFunction.dr1.IsDBNull(58) Then
                ' RegName (column 58) is filled only here. ControlWkClear has no default for it.
                .RegName = DBFunction.dr1.GetString(58)
            Else
                .RegName = ""
            End If
            ' NoAuthSectDisp comes after RegName at column 59, although ControlWkClear sets it
            ' among the reserve fields.
            .NoAuthSectDisp = DBFunction.dr1.GetBoolean(59)
            .Reserve3 = DBFunction.dr1.GetInt32(60)
            .Reserve4 = DBFunction.dr1.GetBoolean(61)
            ' Reserve5 is the last column read (ordinal 62), so the row must hold at least 63
            ' columns for this method to finish.
            If Not DBFunction.dr1.IsDBNull(62) Then
                .Reserve5 = DBFunction.dr1.GetString(62)
            Else
                .Reserve5 = ""
            End If
        End With
    End Sub

    ' ***********************************************************************************
    '機能：ワークエリア(SectionWk)のクリア
    '引数：	IN/OUT   :SectionInfo_STR
    '戻値：なし
    ' ***********************************************************************************
    Public Sub SectionWkClear(ByRef SectionWk As DataArea.SectionInfo_STR)

        ' Each field is reset according to its type: numbers to 0, booleans to False and strings
        ' to "". Reserve1 to Reserve3 are an integer, a boolean and a string, in that order.
        With SectionWk
            .SNo = 0
            .SCode = ""                         '所属コード
            .Name = ""                          '所属名
            .NRightFName = ""                   'ノーマル発行権付与ファイル名
            .NRightColCode = ""                 'ノーマル発行権付与カラム名
            .IRightFName = ""                   '個別発行権付与ファイル名
            .IRightColCode = ""                 '個別発行権付与カラム名
            ' ---- 2006.09.06 Ver5.5 多言語化対応 ----
            ' ---- 2006.07.10 Ver5.3 インフォメンバー追加項目 ----
            .Reserve1 = 0                       '予備項目１
            .Reserve2 = False                   '予備項目２
            '文字列として利用可能
            .Reserve3 = ""                      '予備項目３
            ' ---- 2006.07.10 Ver5.3 インフォメンバー追加項目 ----
            ' ---- 2006.09.06 Ver5.5 多言語化対応 ----
        End With
    End Sub

    ' ***********************************************************************************
    '機能：ワークエリア(UserWk)のクリア
    '引数：IN/OUT	:UserInfo_STR(UserWk)
    '戻値：なし
    ' ***********************************************************************************
    Public Sub UserWkClear(ByRef UserWk As DataArea.UserInfo_STR)

        ' EntryDate and Closedate are set to the current time instead of an empty date, so a
        ' cleared user carries a real timestamp. Now is evaluated twice, so the two values can
        ' differ slightly.
        With UserWk
            .EntryDate = Now                  '登録日時
            .UID = ""                           'ＵＩＤ
            .PWD = ""                           'パスワード
            .Name = ""                          '名前
            .Role = ""                          '役割
            .Kind = True                       '条件(True:ノーマル False:個別)
            .SCode = ""                         '所属コード
            ' DOB is a numeric field, so it is cleared to 0 rather than to a date.
            .DOB = 0                            '生年月日
            .Addr = ""                          '住所
            .TelNo = ""                         '電話番号
            .Free = ""                          'その他
            .DAddr = ""                         '配布先アドレス
            .RAddr = ""                         '返信先アドレス
            .CloseMark = False                 '理由(・理由は設けず、閉塞中のﾒﾝﾊﾞｰ
            .Closedate = Now                    '閉鎖日時
            ' Question is cleared to -1, not to the 0 used for DOB and Reserve1, so code that
            ' checks for an unset question must compare with -1.
            .Question = -1                      '秘密の質問  ' 2006.06.19 Ver5.3 ログイン制御機能追加
            .Answer = ""                        '秘密の質問の答え        ' 2006.06.19 Ver5.3 ログイン制御機能追加
            .NRightFName = ""                   'ノーマル発行権付与ファイル名
            .NRightColCode = ""                 'ノーマル発行権付与カラム名
            .IRightFName = ""                   '個別発行権付与ファイル名
            .IRightColCode = ""                 '個別発行権付与カラム名
            ' ---- 2006.09.06 Ver5.5 多言語化対応 ----
            ' ---- 2006.07.10 Ver5.3 インフォメンバー追加項目 ----
            .Reserve1 = 0     '予備項目１
            .Reserve2 = False   '予備項目２
            '文字列として利用可能
            .Reserve3 = ""                    '予備項目３
            ' ---- 2006.07.10 Ver5.3 インフォメンバー追加項目 ----
            ' ---- 2006.09.06 Ver5.5 多言語化対応 ----
        End With
    End Sub
End Module
