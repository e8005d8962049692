''' <summary>
''' Holds the administration tool's shared state as Public fields of a VB module, so every routine
''' in the project reads and writes the same single copies without qualifying them. The settings,
''' section, user, data, attachment, addressee, response, log and mail records are Structures, which
''' are value types: assigning one to another variable copies every field, so edits to that copy do
''' not reach the shared field until it is assigned back. Dynamic arrays are declared without bounds
''' and stay Nothing until sized with ReDim. Their record counts are separate Integers that nothing
''' here ties to the array bounds. The rest of the module is fixed display words, numbered dialog
''' messages and Boolean mode flags.
''' </summary>
Module DataArea

    ''' <summary>
    ''' A new instance starts at the language defaults: every Boolean is False, every Integer is 0
    ''' and every String is Nothing. So all right flags and logging switches read as off, and the
    ''' license, password and mail strings hold no text until something fills them.
    ''' </summary>
    Structure ControlInfo_STR
        Dim AllRight As Boolean         ' 総合権限ありなしフラグ
        Dim RightMethod As Boolean      ' 権限方法の指定方法
        Dim NRight As Boolean           ' 通常セクション権限ありなしフラグ
        Dim IndRight As Boolean         ' 独立セクション権限ありなしフラグ
        Dim MailNotice As Boolean       ' メール通知指定
        Dim SelfEntry As Boolean        ' セルフリジストリモード
        Dim LogLoginout As Boolean      ' ログイン時ログ採集
        Dim LogPWDChange As Boolean     ' パスワード変更時ログ採集
        Dim LogQAChange As Boolean      ' Question & Answer変更時ログ採集
        Dim LogDAddrChange As Boolean   ' Directory名変更時ログ採集
        Dim LogRAddrChange As Boolean   ' 返信Directory名変更時ログ採集
        Dim LogRoleChange As Boolean    ' Role変更時ログ採集
        Dim LogOtherProfileChange As Boolean        ' その他の個人情報変更時ログ採集
        Dim LogSend As Boolean                      ' 伝達情報送信時ログ採集
        Dim LogSendConfirm As Boolean               ' Confirm処理ログ採集
        Dim LogResultSave As Boolean                ' 結果表示時ログ採集
        Dim LogAttachResultSave As Boolean             ' 結果表示時添付ファイル取得ログ採集
        Dim LogSendCancel As Boolean                   ' 伝達情報取消し時ログ採集
        Dim LogRead As Boolean                      ' 参照時ログ採集
        Dim LogAttachSave As Boolean                ' 添付ファイル取得時ログ採集
        Dim LogResAttachSave As Boolean             ' Response添付ファイル取得時ログ採集
        Dim LogResponse As Boolean                      ' 返信時ログ採集
        Dim LogAttachResponse As Boolean                ' 添付ファイル付加返信時ログ採集
        Dim LogTimerDelete As Boolean                   '削除マークログ採集
        Dim LogTimerDelDataDelete As Boolean            '完全削除ログ採集
        ' 機能制御
        Dim TimeLimit As Integer            ' 消去タイムリミット
        ''' <summary>
        ''' TimeLimit, LogTimeLimit and the three timer-operation fields are plain Integers with no
        ''' range enforced by the declaration. Msg63 is the text for a value entered wrongly, and
        ''' Msg213 states that a forced-delete day count must not be below TimeLimit.
        ''' </summary>
        Dim LogTimeLimit As Integer         ' ログ消去タイムリミット
        Dim TimerOperationTime As Integer   ' タイマーオペレーション実行時刻
        Dim TimerOperationDay As Integer    ' タイマーオペレーション実行曜日
        Dim TimerOperationRetry As Integer  ' タイマーオペレーション再起動間隔
        Dim ExpireDateDisp As Boolean       ' 閲覧期限切れデータ表示可否
        Dim DispControl As Boolean          ' 閲覧制限方法
        Dim LoginControl As Boolean         ' ログイン許可モード
        Dim ModeStatue As Boolean           ' 運用開始要求

        ' 以下は改造の際は十分に留意する必要あり。
        ' レジストリのデータと競合する恐れあり
        Dim EvalVersion As Boolean          ' 評価版かどうかのフラグ
        Dim EvalCount As Integer            ' 評価使用可能回数
        Dim LisenseInfo1 As String          ' ライセンス情報１（リザーブで評価版データ）
        Dim SuperPWD As String              ' スーパーパスワード
        Dim LoginTimeLimit As Integer       ' ログインタイムアウト時間（分単位）
        Dim LisenseInfo2 As String          ' ライセンス情報２（リザーブで登録ユーザ数）
        Dim NoActionTimeOut As Integer      ' ループバック抑止タイムアウト時間（分単位）
        Dim UserInfoRole As Boolean         ' ユーザー情報登録必須項目（通常モード）：Role
        Dim UserInfoDOB As Boolean          ' ユーザー情報登録必須項目（通常モード）：DOB
        Dim UserInfoAddr As Boolean         ' ユーザー情報登録必須項目（通常モード）：Addr
        Dim UserInfoTelNo As Boolean        ' ユーザー情報登録必須項目（通常モード）：TelNo
        Dim UserInfoDAddr As Boolean        ' ユーザー情報登録必須項目（通常モード）：DAddr
        Dim UserInfoRAddr As Boolean        ' ユーザー情報登録必須項目（通常モード）：RAddr
        Dim UserInfoQuestion As Boolean     ' ユーザー情報登録必須項目（通常モード）：Question
        Dim UserInfoAnswer As Boolean       ' ユーザー情報登録必須項目（通常モード）：Answer
        Dim UserInfoFree As Boolean         ' ユーザー情報登録必須項目（通常モード）：Free
        Dim LisenseInfo3 As String          ' ライセンス情報３（リザーブでトライアル回数他）
        ''' <summary>
        ''' Msg56 is the message for the case where this field or SenderAddr is left blank.
        ''' </summary>
        Dim SMTPServer As String            ' メール送信するときに使用するSMTPサーバーのアドレス
        Dim SenderAddr As String            ' メールの送信者
        Dim Reserve1 As String              ' リザーブ１
        Dim Reserve2 As String              ' リザーブ２
        Dim Other1 As String                ' その他の使用項目１
        Dim Other2 As Boolean               ' その他の使用項目２
        Dim Other3 As Integer               ' その他の使用項目３
        Dim RegName As String               ' 一般ユーザー用アドレス帳登録に登録される管理者名
        Dim NoAuthSectDisp As Boolean       ' 送信権限のないセクション一覧表示方法
        Dim Reserve3 As Integer             ' リザーブ３
        Dim Reserve4 As Boolean             ' リザーブ４
        Dim Reserve5 As String              ' リザーブ５
    End Structure
    ''' <summary>
    ''' ControlInfo is the single shared settings record. A member assignment such as
    ''' ControlInfo.MailNotice = True changes the shared copy directly. Copying ControlInfo into a
    ''' local, editing the local and never assigning it back leaves the shared settings as they
    ''' were.
    ''' </summary>
    Public ControlInfo As ControlInfo_STR
    ''' <summary>
    ''' Starts at 0 like any module-level Integer until something assigns it.
    ''' </summary>
    Public MaxUserCount As Integer
    ' レジストリデータは上と一致すること
    Public VersionInfo As Integer           ' シリアル制御用全体情報レジストリバージョン

    '********************** 運用開始後に意味を持つ情報 ***************************
    '---------------------- セクション情報データエリア -------------------------------
    Structure SectionInfo_STR
        ' セクション情報本体
        Dim SNo As Integer
        Dim SCode As String
        Dim Name As String
        ''' <summary>
        ''' Each right file name is paired with the column code declared after it. Msg214 is the
        ''' text for an unpaired entry, and Msg98 the text for a file name loaded without its column
        ''' code.
        ''' </summary>
        Dim NRightFName As String       ' 通常セクション権限のファイル名
        Dim NRightColCode As String     ' 通常セクション権限ユーザー列コード
        Dim IRightFName As String       ' 独立セクション権限のファイル名
        Dim IRightColCode As String     ' 独立セクション権限ユーザー列コード
        ' 以下は改造の際は十分に留意する必要あり。
        ' レジストリのデータと競合する恐れあり
        Dim Reserve1 As Integer         ' リザーブ１
        Dim Reserve2 As Boolean         ' リザーブ２
        Dim Reserve3 As String          ' リザーブ３
    End Structure

    ' セクション情報表示用（上位セクション（民間会社）を加えたもの）
    Structure SectionDisp_STR
        ''' <summary>
        ''' Flattens a section together with its normal upper section and its top-level section into
        ''' one display row. Assigning SectionDispTemp or an element of SectionDispWk copies all of
        ''' these fields at once.
        ''' </summary>
        Dim ArcNo As Integer            ' 登録順番号
        Dim SNo As Integer              ' 通常上位セクションの登録順番号
        Dim SCode As String
        Dim SName As String
        Dim ENo As Integer              ' 大上位セクションの登録順番号
        Dim ECode As String
        Dim EName As String
        Dim NRightFName As String       ' 通常セクション権限のファイル名
        Dim NRightColCode As String     ' 通常セクション権限ユーザー列コード
        Dim IRightFName As String       ' 独立セクション権限のファイル名
        Dim IRightColCode As String     ' 独立セクション権限ユーザー列コード
        ' 以下は改造の際は十分に留意する必要あり。
        ' レジストリのデータと競合する恐れあり
        Dim Reserve1 As Integer         ' リザーブ１
        Dim Reserve2 As Boolean         ' リザーブ２
        Dim Reserve3 As String          ' リザーブ３
    End Structure

    ' 変換エリア(登録順にまとめ）
    Structure ArcInfo_STR
        ''' <summary>
        ''' Links a section code to the code of the section it hangs under, numbered in registration
        ''' order. ArcEditWk and ArcWk share this shape, so one plain assignment copies all three
        ''' fields between them.
        ''' </summary>
        Dim ArcNo As Integer        ' 登録順に振った番号
        Dim SCode As String         ' セクションコード
        Dim ECode As String         ' 下位（大上位）セクションコード
    End Structure
    ''' <summary>
    ''' ArcInfo is one record, not an array. ArcInfoCount is a separate counter that nothing in
    ''' these declarations updates together with it.
    ''' </summary>
    Public ArcInfo As ArcInfo_STR
    Public ArcInfoCount As Integer

    ' 以下はCSVファイルを読み込むための作業エリア
    ' CSVファイルに明記されたとおりにしたもの
    Structure SectionCSVFmt
        Dim SCode As String
        Dim ECode As String
        Dim Name As String
        Dim NRightFName As String       ' 通常セクション権限のファイル名
        Dim NRightColCode As String     ' 通常セクション権限ユーザー列コード
        Dim IRightFName As String       ' 独立セクション権限のファイル名
        Dim IRightColCode As String     ' 独立セクション権限ユーザー列コード
        Dim Ldata As String
        Dim LNo As Integer
    End Structure
    ''' <summary>
    ''' SectionCSV stays Nothing until it is sized with ReDim, or grown with ReDim Preserve, which
    ''' keeps the rows already read. SectionCSVCnt is the only record of how many rows are filled,
    ''' because the array bound is not tied to it.
    ''' </summary>
    Public SectionCSV() As SectionCSVFmt
    Public SectionCSVCnt As Integer

    '--------------------------- ユーザ情報データエリア ----------------------------
    Structure UserInfo_STR
        ''' <summary>
        ''' A Date field that has never been written holds Date.MinValue. The same holds for
        ''' Closedate, and for every other Date field in these structures.
        ''' </summary>
        Dim EntryDate As Date       ' 登録日付
        Dim UID As String           ' ユーザーID(ライセンスカウントの起因)
        Dim PWD As String           ' パスワード
        Dim Name As String          ' ユーザー名（空白を含まない）   
        Dim Role As String          ' 役職名　
        Dim Kind As Boolean         ' 種類
        Dim SCode As String         ' 所属セクションのコード
        ''' <summary>
        ''' Holds the birth date as one number. The eight-digit form that Msg11 asks for fits,
        ''' because the largest eight-digit value, 99,999,999, is well below Integer.MaxValue,
        ''' 2,147,483,647.
        ''' </summary>
        Dim DOB As Integer          ' 生年月日
        Dim Addr As String          ' アドレス
        Dim TelNo As String         ' 電話番号
        Dim Free As String          ' 自由記入欄
        Dim DAddr As String         ' データファイル用ディレクトリ名
        Dim RAddr As String         ' 返信データ用ディレクトリ名
        ''' <summary>
        ''' In a record that nothing has written, CloseMark is False and Closedate holds
        ''' Date.MinValue. That pair is what a freshly created record looks like.
        ''' </summary>
        Dim CloseMark As Boolean    ' 削除マーク
        Dim Closedate As Date       ' 削除マークをつけた日付
        Dim Question As Integer     ' 質問
        Dim Answer As String        ' 回答
        Dim NRightFName As String       ' 通常セクション権限のファイル名
        Dim NRightColCode As String     ' 通常セクション権限ユーザー列コード
        Dim IRightFName As String       ' 独立セクション権限のファイル名
        Dim IRightColCode As String     ' 独立セクション権限ユーザー列コード
        ' 以下は改造の際は十分に留意する必要あり。
        ' レジストリのデータと競合する恐れあり
        Dim Reserve1 As Integer         ' リザーブ１
        Dim Reserve2 As Boolean         ' リザーブ２
        Dim Reserve3 As String          ' リザーブ３
    End Structure
    ''' <summary>
    ''' UserInfo, AdminInfo, UserEditWk and the rows of UserCSV and UserDispTemp all use
    ''' UserInfo_STR. A record moves between them by plain assignment, which copies every field, the
    ''' reserve fields included.
    ''' </summary>
    Public UserInfo As UserInfo_STR
    Public UserCSV() As UserInfo_STR
    Public UserCSVCnt As Integer

    '------------------------------- データ情報エリア ---------------------------------
    ' データ情報データエリア
    Structure DataInfo_STR
        Dim DataNo As Integer           ' このエリアを一意にするための番号
        Dim Subject As String           ' 件名
        Dim UID As String               ' ユーザーID    
        Dim Name As String              ' ユーザーの名前
        Dim SenderName As String        ' プロフィール機能追加時には名前が変わっていることが予想されるので追加
        Dim SendingDate As Date         ' Message本文が入力された日時
        Dim Message As String           ' Message本文１行Byte数はおよそ45Byte。一般文の出現頻度にもよるが、１行50〜80Byteか。20行として１Kbyte以下であろう
        Dim SRead As Date               ' 読み始め日付
        Dim ERead As Date               ' 読み終わり日付
        Dim WarnningDate As Date       ' 警告日付　読み終わり日付はこの日付より新しくなくてはならない。
        Dim ResPonseFlag As Integer      ' ユーザーがレスポンス指定をした場合にtrue(1)が入る
        Dim AttachCount As Integer         ' 添付ファイル数
        Dim RAtachCount As Integer         ' 返信添付ファイル数
        ''' <summary>
        ''' The module-level DelMark array below is a separate variable. This field is reached only
        ''' through a DataInfo_STR value, for example DataInfo.DelMark.
        ''' </summary>
        Dim DelMark As Boolean             ' ユーザーカウントに誤差を生じない形の完全削除
        Dim InfiniteRead As Boolean         ' 無期限閲覧可否
        Dim Key As String                   ' ファイルディレクトリを一意にするために追加
        Dim NonSave As Boolean              ' ファイルを保存しておかないフラグ
        Dim MailResRequest As Boolean       ' 返信メール送信要求フラグ
        Dim MailNotice As Boolean           ' 基幹システムからの通知要求フラグ
    End Structure
    ''' <summary>
    ''' The single shared data record. Reading or changing its fields always goes to this one copy.
    ''' </summary>
    Public DataInfo As DataInfo_STR
    ' データ削除時のテンポラリデータエリア
    Public DataInfoWk1() As DataInfo_STR
    ''' <summary>
    ''' DataInfoWk1 and DataInfoWk2 stay Nothing until sized with ReDim. Their elements are stored
    ''' inline as values, so DataInfoWk2(i).DelMark = True changes the element itself, while copying
    ''' an element into a local first and changing the local does not.
    ''' </summary>
    Public DataInfoWk2() As DataInfo_STR
    ''' <summary>
    ''' Each element is False once the array has been sized, and stays False until set.
    ''' </summary>
    Public DelMark() As Boolean             ' ユーザーカウントに誤差を生じない形の完全削除

    '------------------------------- データ添付ファイルと返信添付ファイルエリア ------------------------------
    ' データ添付ファイル名管理(通常のファイル名と通し番号)エリア
    Structure AttachFile_STR
        Dim AttachNo As Integer         ' このエリアを一意にするための連番
        Dim DataNo As Integer           ' データ情報の管理番号を示す
        Dim FName As String             ' 添付ファイル名
    End Structure
    ''' <summary>
    ''' The sender-side and response-side attachment records share AttachFile_STR. Each holds one
    ''' file's entry at a time.
    ''' </summary>
    Public SAttachFile As AttachFile_STR
    Public RAttachFile As AttachFile_STR

    ' アドレッシー情報データエリア
    Structure AddresseeInfo_STR
        ''' <summary>
        ''' A record that nothing has marked as read has ReadMark False and both read dates at
        ''' Date.MinValue.
        ''' </summary>
        Dim AddrNo As Integer
        Dim DataNo As Integer
        Dim UID As String
        Dim SCode As String
        Dim ReadMark As Boolean         ' 参照されたか示すフラグ
        Dim FirstReadDate As Date       ' 読まれた初めての日付
        Dim LastReadDate As Date        ' 読まれた最後の日付
        Dim MailRequest_Reserve As Boolean     ' メールを送信するかを選択するフラグ値予約用のエリア(未使用,予約エリア)
    End Structure
    ''' <summary>
    ''' One working record plus a separate counter. Incrementing AddresseeCount does not store
    ''' anything, and filling AddresseeInfo does not change the count.
    ''' </summary>
    Public AddresseeInfo As AddresseeInfo_STR
    Public AddresseeCount As Integer

    ' 返信情報データエリア
    Structure ResponseInfo_STR
        Dim ResponseNo As Integer
        Dim DataNo As Integer
        Dim UID As String
        Dim Name As String
        Dim ResponseDate As Date
        Dim ResponseMessage As String
        Dim ResponseAttachCount As Integer
        Dim MailRequest_Reserve As Boolean     ' メールを送信するかを選択するフラグ値予約用のエリア(未使用,予約エリア)
        Dim ConfirmFlag_Reserve As Boolean          ' DataNo該当業務データに対するConfirm処理を適した人への返信を表すフラグ。DataNo該当業務データのユーザーに対してのフラグ。
    End Structure
    Public ResponseInfo As ResponseInfo_STR
    ''' <summary>
    ''' Like AddresseeCount, this counter is independent of the single ResponseInfo record above it.
    ''' </summary>
    Public ResponseInfoCount As Integer

    ' 返信添付ファイル名管理
    Structure ResponseAttachFile_STR
        Dim ResponseAttachNo As Integer
        Dim ResponseNo As Integer
        Dim FName As String
    End Structure
    Public ResponseAttachFile As ResponseAttachFile_STR


    ' ログデータエリア
    Structure LogFile_STR
        ''' <summary>
        ''' After the fixed header of number, date, code, user ID and name come ten text slots. Each
        ''' is a String that starts as Nothing until assigned.
        ''' </summary>
        Dim LogNo As Integer
        Dim LogDate As Date         ' 記録日付
        Dim LogCode As String       ' ログコード
        Dim UID As String           ' ユーザID
        Dim Name As String          ' ユーザ名
        Dim LogData1 As String
        Dim LogData2 As String
        Dim LogData3 As String
        Dim LogData4 As String
        Dim LogData5 As String
        Dim LogData6 As String
        Dim LogData7 As String
        Dim LogData8 As String
        Dim LogData9 As String
        Dim LogData10 As String
    End Structure
    Public LogFile As LogFile_STR
    ''' <summary>
    ''' LogArray stays Nothing until sized. LogArrayCount is kept separately and is not derived from
    ''' the array bound.
    ''' </summary>
    Public LogArray() As LogFile_STR        ' Ascending
    Public LogArrayCount As Integer

    ' 伝達情報運搬データエリア 
    Structure MailRequest_STR
        Dim MailNo As Integer       ' 添付ファイル管理情報データと共通化するか。さらにはスクリプトの管理番号と共通化するか
        Dim Kind As String          ' 種類(伝達、取消し、復旧、返信）
        Dim Sender As String        ' 送信者（多分AD名）
        Dim Subject As String       ' 件名
        Dim SDate As Date           ' 読み始め日付
        Dim EDate As Date           ' 読み終え日付
        Dim RAddr As String         ' 返信データの置き場（ADではないかもしれない）
        Dim DataNo As Integer       ' 取扱データNo
    End Structure
    ''' <summary>
    ''' A single shared mail record. Its Kind text is one of the four labels declared further down,
    ''' which name the same four kinds listed beside Kind.
    ''' </summary>
    Public MailRequest_Data As MailRequest_STR

    ' 管理者アカウントを保持しておく為のエリア
    Public AdminInfo As UserInfo_STR

    ' ログイン処理が完了したかを確認するフラグ。
    ' コントロールと操作者情報の豊富を保証する
    Public LoginCheck As Boolean

    ''' <summary>
    ''' Both paths are Nothing until assigned at run time.
    ''' </summary>
    Public DBPath As String                             ' データベースへのパス
    Public CSVPath As String                            ' 情報ダウンロード用ファイルへのパス
    ''' <summary>
    ''' Holds the extension without a leading dot, so the code that joins it to a file name has to
    ''' supply the dot.
    ''' </summary>
    Public Ext As String = "icl"                         ' 使用拡張子
    ''' <summary>
    ''' Declared as a mutable field rather than a Const, so an assignment anywhere changes the file
    ''' name seen by every later reader.
    ''' </summary>
    Public Timer2Pro As String = "VelvoMexOR.exe"      ' 管理ツールのモジュールファイル名

    ' ログ出力データ
    Public PrintData As String
    ''' <summary>
    ''' A Boolean starting False, kept next to PrintData as a shared switch.
    ''' </summary>
    Public PrintDisable As Boolean

    ' セクションコードの存在しないメッセージ用
    Public TargetSelected As Boolean
    ''' <summary>
    ''' Because SectionInfo_STR and ArcInfo_STR are value types, assigning a record into
    ''' SectionEditWk or ArcEditWk takes an independent snapshot. Later edits to the source do not
    ''' alter the saved copy, and later edits to the copy do not alter the source.
    ''' </summary>
    Public SectionEditWk As SectionInfo_STR
    Public ArcEditWk As ArcInfo_STR         ' 上のバックアップ
    Public IndSectionEditWk As SectionInfo_STR
    Public UpperCode As String              ' 上位セクションコード指定用
    ''' <summary>
    ''' Same value-copy behaviour as the section work areas. Restoring from UserEditWk overwrites
    ''' every field of the target.
    ''' </summary>
    Public UserEditWk As UserInfo_STR       ' ユーザ情報の待避エリア

    ' メール取扱い処理関連フラグ
    Public MailSend As String = "伝達情報送信"
    Public MailCancel As String = "伝達情報取り消し"
    Public MailRecover As String = "伝達情報復旧"
    Public MailResponse As String = "伝達情報返信"

    ''' <summary>
    ''' These Boolean flags start False and keep whatever value was last assigned, so a routine that
    ''' reads one sees the state left by whichever routine set it last.
    ''' </summary>
    Public SectionChoice As Boolean             ' 通常のセクションe-Bridge全体状況表示か、独立セクションの一部状況表示を完全に区別するためのフラグ
    Public ChoiceIndicate As Boolean            ' 通常のセクションe-Bridge中の全体表示と上位表示の切り替えに使用。上位表示時はTrue
    Public DeleteRecover As Boolean
    Public ExpireRecover As Boolean
    Public FromChoice As Boolean                ' 異動元選択の為にセクション表示画面を使用するがその制御用
    Public ToChoice As Boolean                  ' 異動先選択の為にセクション表示画面を使用するがその制御用

    ''' <summary>
    ''' Both hold full SectionInfo_STR copies. Filling one does not affect the section arrays it was
    ''' copied from.
    ''' </summary>
    Public FSectionWk As SectionInfo_STR        ' 返信代行する送信者の入れ物
    Public TSectionWk As SectionInfo_STR        ' 返信代行される送信者用の入れ物
    Public SectionDispTemp As SectionDisp_STR   ' セクション情報を登録の順（セクションコード順）や様式を変えて表示するために使用
    ''' <summary>
    ''' Stays Nothing until sized with ReDim.
    ''' </summary>
    Public IndSectionDispTemp() As SectionInfo_STR              ' 上位セクションを検索するために使われる

    ' ユーザ情報アップデート・挿入の時に使用されるエリア
    Public UserDispTemp() As UserInfo_STR
    ''' <summary>
    ''' A String array that stays Nothing until sized. It is declared beside UserDispTemp, but
    ''' nothing here keeps the two the same length.
    ''' </summary>
    Public UserDispSecTemp() As String

    ' アップデート・挿入時に使用される入れ物
    Public SectionInfo As SectionInfo_STR
    Public IndSectionInfo As SectionInfo_STR

    ' 編集対象を確実にするためのエリア
    Public SectionWk As SectionInfo_STR
    Public ArcWk As ArcInfo_STR
    Public SectionDispWk() As SectionDisp_STR
    ''' <summary>
    ''' Starts False and keeps the last value assigned.
    ''' </summary>
    Public ClupErr As Boolean                       ' Orphanに削除済みのINDセクションが含まれているかのフラグ

    ''' <summary>
    ''' NSectionInfo is counted by NSectionInfoCount and ISectionInfo by ISectionInfoCount; the two
    ''' counts are declared in the opposite order. Both arrays stay Nothing until sized, and the
    ''' counts start at 0.
    ''' </summary>
    Public NSectionInfo() As SectionInfo_STR

    Public ISectionInfo() As SectionInfo_STR
    Public ISectionInfoCount As Integer                                 ' 独立セクション情報の件数
    Public NSectionInfoCount As Integer                                 ' 通常セクション情報の件数

    '-=========================出力表示用変数======================================
    Public Ari As String = "あり"
    Public Nashi As String = "なし"
    Public Suru As String = "する"
    Public Shinai As String = "しない"
    Public Toru As String = "とる"
    Public Toranai As String = "とらない"
    Public Hissu As String = "必須"
    Public Sentaku As String = "選択"
    Public CodeLine As String           ' ファイルに書く行の一時置き場
    ''' <summary>
    ''' Each message text begins with its own tag, Msg1 up to Msg1000, so the tag is part of what
    ''' the dialog shows. The number is an identifier and not an index into anything.
    ''' </summary>
    Public Msg1 As String = "Msg1 パスワードが一致しません。"
    Public Msg2 As String = "Msg2 答えが違います。"
    Public Msg3 As String = "Msg3 管理者権限がありません。"
    Public Msg4 As String = "Msg4 「開始日付<=終了日付」でなければなりません。"
    Public Msg5 As String = "Msg5 ユーザIDが入力されていません。"
    Public Msg6 As String = "Msg6 現在のセクション情報は全て失われ、新規に作成します。よろしいですか？"
    Public Msg7 As String = "Msg7 現在のユーザ情報は全て失われ、新規に作成します。よろしいですか？"
    Public Msg8 As String = "Msg8 ログの表示に失敗しました。"
    Public Msg9 As String = "Msg9 ユーザ情報の必須入力項目に不備があります。"
    Public Msg10 As String = "Msg10 入力したユーザIDは既に使われています。"
    Public Msg11 As String = "Msg11 生年月日は8桁の数字でなければなりません。"
    Public Msg12 As String = "Msg12 指定した所属セクションが空白か存在しません。"
    Public Msg13 As String = "Msg13 Questionが指定されているのにAnswerが入力されていません。"
    Public Msg14 As String = "Msg14 権限ファイルの格納されているパスが違います。"
    Public Msg15 As String = "Msg15 セクションコードが入力されていません。"
    Public Msg16 As String = "Msg16 セクションコードが重複しています。"
    Public Msg17 As String = "Msg17 セクション名が入力されていません。"
    Public Msg19 As String = "Msg19 指定された上位セクションは存在しません。"
    Public Msg20 As String = "Msg20 指定されたセクションを削除します。よろしいですか？"
    Public Msg21 As String = "Msg21 指定されたセクションコードは使用できません。"
    Public Msg22 As String = "Msg22 指定されたセクションコードは上位セクションとして使用できません。"
    Public Msg23 As String = "Msg23 更新しました。"
    Public Msg24 As String = "Msg24 削除しました。"
    Public Msg25 As String = "Msg25 指定されたユーザを削除します。よろしいですか？"
    Public Msg26 As String = "Msg26 登録しました。"
    Public Msg27 As String = "Msg27 指定されたセクションのメンバーを異動します。よろしいですか？"
    Public Msg28 As String = "Msg28 異動しました。"
    Public Msg29 As String = "Msg29 指定されたユーザは存在しません。"
    Public Msg30 As String = "Msg30 期間指定は先頭日付≦最終日付でなければなりません。"
    Public Msg31 As String = "Msg31 条件に合ったデータはありません。"
    Public Msg32 As String = "Msg32 本処理はオンライン時には行えません。"
    Public Msg33 As String = "Msg33 データを復旧します。よろしいですか？"
    Public Msg34 As String = "Msg34 データを完全に削除します。よろしいですか？"
    Public Msg35 As String = "Msg35 新閲覧日付に過去の日付は指定できません。"
    Public Msg36 As String = "Msg36 指定された条件で閲覧者を変更します。よろしいですか？"
    Public Msg37 As String = "Msg37 指定した条件の伝達情報はありません"
    Public Msg38 As String = "Msg38 閲覧者を変更しました。"
    Public Msg39 As String = "Msg39 処理を完了しました。"
    Public Msg40 As String = "Msg40 データベースをクリーンアップします。よろしいですか？"
    Public Msg42 As String = "Msg42 データベースを完全に初期化します。よろしいですか？"
    Public Msg43 As String = "Msg43 データベースの伝達情報と返信データを初期化します。よろしいですか？"
    Public Msg44 As String = "Msg44 データベースをバックアップします。よろしいですか？"
    Public Msg45 As String = "Msg45 データベースをリストアします。よろしいですか？"
    Public Msg46 As String = "Msg46 オンラインにします。よろしいですか？"
    Public Msg47 As String = "Msg47 オフラインリクエストを行います。よろしいですか？"
    Public Msg48 As String = "Msg48 オンラインにしました。"
    Public Msg49 As String = "Msg49 オフラインリクエストしました。"
    Public Msg50 As String = "Msg50 総合権限モードを変更します。よろしいですか？"
    Public Msg51 As String = "Msg51 総合権限モードを変更しました。"
    Public Msg52 As String = "Msg52 通常セクション権限モードを変更します。よろしいですか？"
    Public Msg53 As String = "Msg53 通常セクション権限モードを変更しました。"
    Public Msg54 As String = "Msg54 独立セクション権限モードを変更します。よろしいですか？"
    Public Msg55 As String = "Msg55 独立セクション権限モードを変更しました。"
    Public Msg56 As String = "Msg56 SMTPサーバー、または送信者アドレスが入力されていません。"
    Public Msg57 As String = "Msg57 メール通知指定を変更します。よろしいですか？"
    Public Msg58 As String = "Msg58 メール通知指定を変更しました。"
    Public Msg59 As String = "Msg59 ユーザセルフ登録モードを変更します。よろしいですか？"
    Public Msg60 As String = "Msg60 ユーザセルフ登録モードを変更しました。"
    Public Msg61 As String = "Msg61 データ消去タイムリミット日数を変更します。よろしいですか？"
    Public Msg62 As String = "Msg62 データ消去タイムリミット日数を変更しました。"
    Public Msg63 As String = "Msg63 値を正しく指定してください。"
    Public Msg64 As String = "Msg64 ログ削除タイムリミット日数を変更します。よろしいですか？"
    Public Msg65 As String = "Msg65 ログ削除タイムリミット日数を変更しました。"
    Public Msg66 As String = "Msg66タイマオペレーション定義を変更します。よろしいですか？"
    Public Msg67 As String = "Msg67 タイマオペレーション定義を変更しました。"
    Public Msg68 As String = "Msg68 閲覧期限切れデータの表示方法を変更します。よろしいですか？"
    Public Msg69 As String = "Msg69 閲覧期限切れデータの表示方法を変更しました。"
    Public Msg70 As String = "Msg70 閲覧制限方法を変更します。よろしいですか？"
    Public Msg71 As String = "Msg71 閲覧制限方法を変更しました。"
    Public Msg72 As String = "Msg72 ログインタイムアウト時間を変更します。よろしいですか？"
    Public Msg73 As String = "Msg73 ログインタイムアウト時間を変更しました。"
    Public Msg74 As String = "Msg74 ログ取得情報を変更します。よろしいですか？"
    Public Msg75 As String = "Msg75 ログ取得情報を変更しました。"
    Public Msg76 As String = "Msg76 ユーザ情報登録必須項目を変更します。よろしいですか？"
    Public Msg77 As String = "Msg77 ユーザ情報登録必須項目を変更しました。"
    Public Msg78 As String = "Msg78 ログの印刷に失敗しました。"
    Public Msg79 As String = "Msg79 指定した条件でログをクリアします。よろしいですか？"
    Public Msg80 As String = "Msg80 VelvoMexは初期化されていません。最初に初期化を行ってください。"
    ''' <summary>
    ''' Assembled when the module initializes by joining four pieces with vbCrLf. It therefore shows
    ''' as four lines and ends with a question asking whether to return to the initial state.
    ''' </summary>
    Public Msg81 As String = "Msg81 評価使用量を超えました。" & vbCrLf & _
                             "継続してお使いになる場合は格納したデータ類を完全に削除して初期状態に戻すか、" & vbCrLf & _
                             "VelvoMex初期化プログラムでユーザ登録を行ってください。" & vbCrLf & _
                             "初期状態に戻しますか？"
    ''' <summary>
    ''' Joined with one vbCrLf, so it shows as two lines.
    ''' </summary>
    Public Msg82 As String = "Msg82 登録情報が壊れています。" & vbCrLf & _
                             "VelvoMex初期化プログラムで再度ユーザ登録を行ってください。"
    Public Msg83 As String = "Msg83 CSVファイル読み込み中にエラーが発生しました。読み込みを中止します。"
    Public Msg84 As String = "Msg84 CSVファイル内のデータのフォーマットが正しくないです。読み込みを中止します。"
    Public Msg85 As String = "Msg85 同じセクションが複数存在します。読み込みを中止します。"
    Public Msg86 As String = "Msg86 上位セクションが未定義です。処理を中止します。"
    Public Msg87 As String = "Msg87 指定されたセクションコードは既に存在します。"
    Public Msg88 As String = "Msg88 指定された上位セクションコードは存在しません。"
    Public Msg89 As String = "Msg89 指定されたセクションコードは存在しません。作業中に削除された可能性があります。"
    Public Msg90 As String = "Msg90 指定されたセクションコードは存在しません。"
    Public Msg91 As String = "Msg91 指定されたセクションコードは使用できません。処理を中止します。"
    Public Msg92 As String = "Msg92 指定されたセクションコード又は上位セクションコードは独立セクションで使用されており、ここでは使用できません。処理を中止します。"
    Public Msg93 As String = "Msg93 指定された独立セクションコードは存在しません。"
    Public Msg94 As String = "Msg94 所属不明のユーザは存在しません。"
    Public Msg95 As String = "Msg95 所属不明のユーザの所属をOrphanにしました。"
    Public Msg96 As String = "Msg96 上位のセクションが不明のセクションを最上位にしました。"
    Public Msg97 As String = "Msg97 下位のセクションが不明のセクションのつながりを削除しました。"
    Public Msg98 As String = "Msg98 権限ファイルが指定されているのに列コードが指定されていません。読み込みを中止します。"
    Public Msg99 As String = "Msg99 指定されたログデータはありません。"
    Public Msg101 As String = "Msg101 ファイル出力中にエラーが発生しました。処理を中止します。"
    Public Msg102 As String = "Msg102 必須項目がセットされていません。"
    Public Msg103 As String = "Msg103 ユーザIDが重複しています。"
    Public Msg104 As String = "Msg104 所属コードが存在しません。"
    Public Msg105 As String = "Msg105 Question and Answerの質問番号が正しくありません。"
    Public Msg106 As String = "Msg106 ユーザIDに許されない形式が使用されています。"
    Public Msg107 As String = "Msg107 生年月日のフォーマットが正しくありません。"
    Public Msg108 As String = "Msg108 CSVファイル内のデータのフォーマットが正しくないです。"
    Public Msg109 As String = "Msg109 登録ユーザ数がライセンス数を超えています。"
    Public Msg110 As String = "Msg110 処理を中止します。"
    Public Msg111 As String = "Msg111 指定されたユーザは既に削除されています。"
    Public Msg112 As String = "Msg112 指定されたユーザは存在しません。作業中に削除された可能性があります。"
    Public Msg113 As String = "Msg113 ユーザIDが指定されていません。"
    Public Msg114 As String = "Msg114 閲覧者を変更しました。"
    Public Msg115 As String = "Msg115 閲覧者を変更するデータはありませんでした。"
    Public Msg116 As String = "Msg116 エラーが発生しました。処理を中止します。"
    Public Msg117 As String = "Msg117 指定された場所にリストアするデータベース類が揃っていません。"
    Public Msg118 As String = "Msg118 リストア処理が終了したので管理ツールを終了します。"
    Public Msg119 As String = "Msg119 現在、オフラインリクエスト中です。中止して、オンラインに切り替えますか?"
    ''' <summary>
    ''' Msg200, Msg201 and Msg202 are the three status texts: online, offline request pending and
    ''' offline. Msg119 is the question asked when switching to online while an offline request is
    ''' still pending.
    ''' </summary>
    Public Msg200 As String = "Msg200 オンラインです。"
    Public Msg201 As String = "Msg201 オフラインリクエスト中です。"
    Public Msg202 As String = "Msg202 オフラインです。"
    Public Msg203 As String = "Msg203 セクション名が入力されていません。読み込みを中止します。"
    Public Msg204 As String = "Msg204 送信権限指定方法を変更します。よろしいですか？"
    Public Msg205 As String = "Msg205 送信権限指定方法を変更しました。"
    Public Msg206 As String = "Msg206 ノーアクションタイムアウト時間を変更します。よろしいですか？"
    Public Msg207 As String = "Msg207 ノーアクションタイムアウト時間を変更しました。"
    Public Msg208 As String = "Msg208 送信権限なしセクション表示方法を変更します。よろしいですか？"
    Public Msg209 As String = "Msg209 送信権限なしセクション表示方法を変更しました。"
    Public Msg210 As String = "Msg210 「,」等の許されない文字が含まれています。"
    Public Msg211 As String = "Msg211 セクションコードが入力されていません。"
    Public Msg212 As String = "Msg212 ユーザIDが正しくありません。"
    Public Msg213 As String = "Msg213 強制削除する場合の日数はデータ消去タイムリミット日数以上でなければなりません。"
    Public Msg214 As String = "Msg214 権限ファイルと列コードを指定する際は常にペアでなければなりません。"
    Public Msg215 As String = "Msg215 同じコードが複数存在します。読み込みを中止します。"
    ''' <summary>
    ''' Text for the case where another session of the tool or a running timer operation already
    ''' holds the database.
    ''' </summary>
    Public Msg1000 As String = "Msg1000 他で管理ツールを使用しているか、タイマーオペレーションが作業中なので終了します。"
    ''' <summary>
    ''' The caption shared by the tool's dialogs.
    ''' </summary>
    Public Title1 As String = "VelvoMex管理ツール"
    ' レジストリに関連してくる変数ではあるが運用開始後に変わりうるデータ
    '-------------------------------------------------------------------------------------
    ' 以下は削除対象となっているユーザ（選択されたユーザ群）
    Public DelUserID() As String
    ''' <summary>
    ''' DelUserID and DelUserName stay Nothing, and DelUserCount stays 0, until something fills
    ''' them. Nothing in the declarations keeps the two arrays the same length, so each selected
    ''' user has to be added to both arrays and to the count together.
    ''' </summary>
    Public DelUserName() As String
    Public DelUserCount As Integer

End Module
