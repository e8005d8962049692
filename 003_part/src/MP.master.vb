Imports System.IO
Imports System.Web.Mail

''' <summary>
''' Every file-backed helper below follows one pattern: DBOpen takes a lock file and opens a
''' database, then RecordCountGet counts the rows, then RecordGet walks that many rows through one
''' reader, then DBClose releases the lock. Errors come back as four-digit Rcode strings that pages
''' turn into the Session messages. Data lives in eight database files whose names end in a digit 1
''' to 8, and the comments below refer to them as database 1 to database 8.
''' </summary>
Class MP
    Inherits System.Web.UI.MasterPage

    Protected WithEvents ScriptManager1 As System.Web.UI.ScriptManager
    Protected WithEvents CPH As System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Row shape of UserWorkTable in database 6. WkDBRead1, WkDBRead2 and WkDBRead3 fill the four
    ''' fields from columns 0 to 3 in this order, and WkDBWrite and WkDBWrite2 write them back.
    ''' LoginTime identifies which login owns the row. LastAction is the clock CommonPrep uses for
    ''' the idle timeout.
    ''' </summary>
    Public Structure WkDB_STR
        Public UID As String
        Public LoginTime As Date
        Public LastAction As Date
        Public CheckOn As Boolean
    End Structure


    ''' <summary>
    ''' Settings row read by ControlRead from the ControlInfo table of database 1. Each field is
    ''' taken from a fixed column ordinal, 0 to 62, in declaration order, so adding, removing or
    ''' moving a field also means changing the ordinals in ControlRead. The Log* flags gate
    ''' LogSelectWrite, the two time limits are checked by CommonPrep, and SMTPServer and SenderAddr
    ''' feed MailSend.
    ''' </summary>
    Public Structure ControlInfo_STR
        Dim AllRight As Boolean
        Dim RightMethod As Boolean
        Dim NRight As Boolean
        Dim IndRight As Boolean
        Dim MailNotice As Boolean
        Dim SelfEntry As Boolean
        Dim LogLoginout As Boolean
        Dim LogPWDChange As Boolean
        Dim LogQAChange As Boolean
        Dim LogDAddrChange As Boolean
        Dim LogRAddrChange As Boolean
        Dim LogRoleChange As Boolean
        Dim LogOtherProfileChange As Boolean
        Dim LogSend As Boolean
        Dim LogSendConfirm As Boolean
        Dim LogResultSave As Boolean
        Dim LogAttachResultSave As Boolean
        Dim LogSendCancel As Boolean
        Dim LogRead As Boolean
        Dim LogAttachSave As Boolean
        Dim LogResAttachSave As Boolean
        Dim LogResponse As Boolean
        Dim LogAttachResponse As Boolean
        Dim LogTimerDelete As Boolean
        Dim LogTimerDelDataDelete As Boolean
        Dim TimeLimit As Integer                          ' TimerMonitor会話保持
        Dim LogTimeLimit As Integer                       ' ログ領域保持日数
        Dim TimerOperationTime As Integer                 ' 定期作業実行時間
        Dim TimerOperationDay As Integer
        Dim TimerOperationRetry As Integer                ' 定期作業リトライ回数
        Dim ExpireDateDisp As Boolean                     ' セクション伝達情報表示時期切れマーク
        Dim DispControl As Boolean
        ''' <summary>
        ''' OnlineCheck redirects every request to the offline page when this is True, whatever
        ''' ModeStatue holds.
        ''' </summary>
        Dim LoginControl As Boolean
        Dim ModeStatue As Boolean                         ' 運転モード(True:正常,False:運転停止)
        Dim EvalVersion As Boolean                        ' 評価版フラグ
        Dim EvalCount As Integer
        Dim LisenseInfo1 As String                        ' LicenseKey
        Dim SuperPWD As String
        ''' <summary>
        ''' CommonPrep multiplies this by 60 and compares it with the seconds elapsed since the
        ''' LoginTime stored in the work table, not the time held in Session.
        ''' </summary>
        Dim LoginTimeLimit As Integer              ' Login時間制限(分)
        Dim LisenseInfo2 As String                        ' LicenseKey
        ''' <summary>
        ''' Minutes without a request before logout. CommonPrep allows this times 60 plus 15
        ''' seconds. TimerInit also copies it into TimerIntvl, the number of TimerWatch calls
        ''' between checks.
        ''' </summary>
        Dim NoActionTimeOut As Integer
        Dim UserInfoRole As Boolean                       ' 自己情報メンテナンスで表示職制項目
        Dim UserInfoDOB As Boolean                        ' 自己情報メンテナンスで表示生年月日項目
        Dim UserInfoAddr As Boolean
        Dim UserInfoTelNo As Boolean
        Dim UserInfoDAddr As Boolean                      ' 自己情報メンテナンスで表示社内メールアドレス項目
        Dim UserInfoRAddr As Boolean                      ' 自己情報メンテナンスで表示社外メールアドレス項目
        Dim UserInfoQuestion As Boolean                   ' 自己情報メンテナンスで表示の値は、Value0:表示しない、Value1:固定質問１、Value2:固定質問２、Value3:自由質問
        Dim UserInfoAnswer As Boolean                     ' 自己情報メンテナンスで表示の値は、Value0:表示しない、Value1:表示する
        Dim UserInfoFree As Boolean                       ' 自己情報メンテナンスでフリ－領域の項目(Free)
        Dim LisenseInfo3 As String
        Dim SMTPServer As String        ' smtpサーバー
        Dim SenderAddr As String
        Dim Reserve1 As String
        Dim Reserve2 As String
        Dim Other1 As String
        Dim Other2 As Boolean
        Dim Other3 As Integer
        Dim RegName As String
        Dim NoAuthSectDisp As Boolean
        ' Reserve
        Dim Reserve3 As Integer
        Dim Reserve4 As Boolean
        Dim Reserve5 As String
    End Structure

    ''' <summary>
    ''' Shared row shape of the SectionInfo and IndSectionInfo tables in database 2. SectionInfoRead
    ''' fills it from columns 0 to 9 in field order, so both tables must keep that column order for
    ''' SELECT * reads to map correctly.
    ''' </summary>
    Public Structure SectionInfo_STR
        Dim SNo As Integer
        Dim SCode As String
        Dim Name As String
        Dim NRightFName As String
        Dim NRightColCode As String
        Dim IRightFName As String
        Dim IRightColCode As String
        ' Reserve
        Dim Reserve1 As Integer
        Dim Reserve2 As Boolean
        Dim Reserve3 As String
    End Structure

    ''' <summary>
    ''' Display row that pairs two section codes and names, S and E, with the rights file and column
    ''' settings. ArcNo, SCode and ECode carry the same values that ArcInfo_STR holds for one
    ''' ArcInfo row.
    ''' </summary>
    Public Structure SectionDisp_STR
        Dim ArcNo As Integer
        Dim SNo As Integer
        Dim SCode As String
        Dim SName As String
        Dim ENo As Integer
        Dim ECode As String
        Dim EName As String
        Dim NRightFName As String
        Dim NRightColCode As String
        Dim IRightFName As String
        Dim IRightColCode As String
        ' reserve
        Dim Reserve1 As Integer
        Dim Reserve2 As Boolean
        Dim Reserve3 As String
    End Structure

    ''' <summary>
    ''' Minimal member entry, holding the user id, display name and the two address columns that
    ''' UserInfo_STR stores as DAddr and RAddr.
    ''' </summary>
    Public Structure SectionMember_STR
        Dim UID As String
        Dim Name As String
        Dim DAddr As String
        Dim RAddr As String
    End Structure

    ''' <summary>
    ''' Selected member entry: the SectionMember_STR fields plus the section code and name the
    ''' member was picked from.
    ''' </summary>
    Public Structure SelectedMember_STR
        Dim Sw As Boolean
        Dim Scode As String
        Dim SName As String
        Dim UID As String
        Dim Name As String
        Dim DAddr As String
        Dim RAddr As String
    End Structure
    ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-start
    Public Structure UserInfoSelected_STR
        ''' <summary>
        ''' Subset of a UserInfo row filled by UserGetToTable from columns 1, 3, 6, 11, 12 and 13.
        ''' In UserInfoRead's ordering these are UID, Name, SCode, DAddr, RAddr and CloseMark.
        ''' </summary>
        Dim UID As String
        Dim Name As String
        Dim SCode As String
        Dim DAddr As String
        Dim RAddr As String
        Dim CloseMark As Boolean
    End Structure
    ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-end

    Public Structure ArcInfo_STR
        ''' <summary>
        ''' Row of the ArcInfo table, filled by ArcGetToTable. ArcNo comes from column 0, and the
        ''' two codes come from columns 1 and 2, with NULL turned into an empty string.
        ''' </summary>
        Dim ArcNo As Integer
        Dim SCode As String
        Dim ECode As String
    End Structure

    ''' <summary>
    ''' Full UserInfo row. UserInfoRead maps columns 0 to 23 in this field order, and
    ''' UserInfoFields, UserinfoValues and UserInfoSetValues write the same list, so all four must
    ''' change together. DOB is held and written as a plain integer, and an empty string field is
    ''' written back as NULL.
    ''' </summary>
    Public Structure UserInfo_STR
        Dim EntryDate As Date
        Dim UID As String
        Dim PWD As String
        Dim Name As String
        Dim Role As String
        Dim Kind As Boolean
        Dim SCode As String
        Dim DOB As Integer
        Dim Addr As String
        Dim TelNo As String
        Dim Free As String
        Dim DAddr As String
        Dim RAddr As String
        Dim CloseMark As Boolean
        Dim Closedate As Date
        Dim Question As Integer
        Dim Answer As String
        Dim NRightFName As String
        Dim NRightColCode As String
        Dim IRightFName As String
        Dim IRightColCode As String
        ' Reserve
        Dim Reserve1 As Integer
        Dim Reserve2 As Boolean
        Dim Reserve3 As String
    End Structure

    ''' <summary>
    ''' One log entry. LogWrite inserts every field except LogNo. When an insert fails, LogInsert
    ''' reads LogNo of the first stored row from column 0 so it can delete that row.
    ''' </summary>
    Public Structure LogFile_STR
        Dim LogNo As Integer
        Dim LogDate As Date
        Dim LogCode As String
        Dim UID As String
        Dim Name As String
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

    ' ﾌｧｲﾙ添付
    Public Structure AttachPick_STR
        ''' <summary>
        ''' An attachment picked for upload: its full path and its display name. It is held in the
        ''' SAttachPath, RAttachPath, ResAttachPath and WkAttach arrays.
        ''' </summary>
        Dim FullPath As String
        Dim Name As String
    End Structure

    ''' <summary>
    ''' Row of the DataInfo table in database 3, filled by DataInfoRead from columns 0 to 18.
    ''' DelCheck and Warn have no column and are reset to empty on every read. When written,
    ''' WarningDate, RAttachCount, Key and MailResRequest go to the columns WarnningDate,
    ''' RAtachCount, ReReadK and MailRequest.
    ''' </summary>
    Public Structure DataInfo_STR
        Dim DataNo As Integer
        Dim Subject As String
        Dim UID As String
        Dim Name As String
        Dim SenderName As String
        Dim SendingDate As Date
        Dim Message As String
        Dim SRead As Date
        Dim ERead As Date
        Dim WarningDate As Date
        Dim ResponseFlag As Integer
        Dim AttachCount As Integer
        Dim RAttachCount As Integer
        Dim DelMark As Boolean
        Dim InfiniteRead As Boolean
        Dim Key As String
        Dim NonSave As Boolean
        Dim MailResRequest As Boolean
        Dim MailNotice As Boolean
        Dim DelCheck As String
        Dim Warn As String
    End Structure

    ''' <summary>
    ''' Row of the SAttachFile or RAttachFile table. DataNo links the row to its DataInfo row, and
    ''' FName is stored exactly as given.
    ''' </summary>
    Public Structure AttachFile_STR
        Dim AttachNo As Integer
        Dim DataNo As Integer
        Dim FName As String
    End Structure

    ''' <summary>
    ''' One recipient of one DataInfo row, read by AddresseeInfoRead from columns 0 to 7.
    ''' ReceiveDataInfoTBLAllGet copies ReadMark, AddrNo and SCode from this row into the inbox
    ''' view.
    ''' </summary>
    Public Structure AddresseeInfo_STR
        Dim AddrNo As Integer
        Dim DataNo As Integer
        Dim UID As String
        Dim SCode As String
        Dim ReadMark As Boolean
        Dim FirstReadDate As Date
        Dim LastReadDate As Date
        Dim MailRequest_Reserve As Boolean
    End Structure
    ''' <summary>
    ''' Row of the addressee editing table, pairing a user's id, name and addresses with the section
    ''' code and name. DelCheck is kept as a string, as in DataInfo_STR.
    ''' </summary>
    Public Structure AddresseeEdit_STR
        Dim UID As String
        Dim Name As String
        Dim SCode As String
        Dim SName As String
        Dim Daddr As String
        Dim RAddr As String
        Dim DelCheck As String
    End Structure

    ''' <summary>
    ''' Inbox view of a DataInfo row. The first nineteen fields come from the same columns as
    ''' DataInfo_STR through ReadDataInfoRead. ReceiveDataInfoTBLAllGet merges in the rest from the
    ''' user's AddresseeInfo row and, when a reply exists, from ResponseInfo.
    ''' </summary>
    Public Structure ReadDataInfo_STR
        Dim DataNo As Integer
        Dim Subject As String
        Dim UID As String
        Dim Name As String
        Dim SenderName As String
        Dim SendingDate As Date
        Dim Message As String
        Dim SRead As Date
        Dim ERead As Date
        Dim WarningDate As Date
        Dim ResponseFlag As Integer
        Dim AttachCount As Integer
        Dim RAttachCount As Integer
        Dim DelMark As Boolean
        Dim InfiniteRead As Boolean
        Dim Key As String
        Dim NonSave As Boolean
        Dim MailResRequest As Boolean
        Dim MailNotice As Boolean
        Dim ReadMark As Boolean
        Dim AddrNo As Integer
        Dim Response As Boolean
        Dim ResponseNo As Integer
        Dim ResponseDate As Date
        Dim ResponseMessage As String
        Dim Scode As String
    End Structure

    ''' <summary>
    ''' Row of the ResponseInfo table in database 4. ResponseInfoGetByDataNoAndUID looks up one
    ''' reply per user per DataNo. ResponseinfoValues always writes the two reserve flags as FALSE.
    ''' </summary>
    Public Structure ResponseInfo_STR
        Dim ResponseNo As Integer
        Dim DataNo As Integer
        Dim UID As String
        Dim Name As String
        Dim ResponseDate As Date
        Dim ResponseMessage As String
        Dim ResponseAttachCount As Integer
        ' Reserve
        Dim MailRequest_Reserve As Boolean
        Dim ConfirmFlag_Reserve As Boolean
    End Structure

    ''' <summary>
    ''' Row of the ResponseAttachFile table. ResponseNo links each file name to its ResponseInfo
    ''' row.
    ''' </summary>
    Public Structure ResponseAttachFile_STR
        Dim ResponseAttachNo As Integer
        Dim ResponseNo As Integer
        Dim FName As String
    End Structure

    ''' <summary>
    ''' Slots 0 to 10. LogSelectInsert reads entries 1 to 10 of the array it is given into LogData1
    ''' to LogData10, so slot 0 is never copied.
    ''' </summary>
    Public LogWk(10) As String         ' Log書込み用ワークエリア
    ''' <summary>
    ''' Reset from Session("DBPath") on every DBOpen. DBClose rebuilds connection strings from this
    ''' value to decide which lock file to release, so it must still hold the value that was used at
    ''' open time.
    ''' </summary>
    Public DBPath As String
    ''' <summary>
    ''' SessionInit always stores "icl" in Session("Ext"). DBOpen and DBClose append this as the
    ''' database file extension.
    ''' </summary>
    Public Ext As String                                ' Jet(5:icl,3:mdb)
    ''' <summary>
    ''' Seven connection, command and reader triples let nested work use separate connections.
    ''' ControlRead always reads through cmd1 and dr1. Logging and the reply lookup inside
    ''' ReceiveDataInfoTBLAllGet use cn2. SessionInit's section lookup uses cn3, and the timer
    ''' checks use cn7.
    ''' </summary>
    Public cn1 As New System.Data.OleDb.OleDbConnection
    Public cmd1 As System.Data.OleDb.OleDbCommand
    Public dr1 As System.Data.OleDb.OleDbDataReader
    Public cn2 As New System.Data.OleDb.OleDbConnection
    Public cmd2 As System.Data.OleDb.OleDbCommand
    Public dr2 As System.Data.OleDb.OleDbDataReader
    Public cn3 As New System.Data.OleDb.OleDbConnection
    Public cmd3 As System.Data.OleDb.OleDbCommand
    Public dr3 As System.Data.OleDb.OleDbDataReader
    Public cn4 As New System.Data.OleDb.OleDbConnection
    Public cmd4 As System.Data.OleDb.OleDbCommand
    Public dr4 As System.Data.OleDb.OleDbDataReader
    Public cn5 As New System.Data.OleDb.OleDbConnection
    Public cmd5 As System.Data.OleDb.OleDbCommand
    Public dr5 As System.Data.OleDb.OleDbDataReader
    Public cn6 As New System.Data.OleDb.OleDbConnection
    Public cmd6 As System.Data.OleDb.OleDbCommand
    Public dr6 As System.Data.OleDb.OleDbDataReader
    Public cn7 As New System.Data.OleDb.OleDbConnection
    Public cmd7 As System.Data.OleDb.OleDbCommand
    Public dr7 As System.Data.OleDb.OleDbDataReader
    ''' <summary>
    ''' Handles of the lock files opened by DBLock, indexed 1 to 8 by the digit that ends the
    ''' database name. A name outside that set falls through to index 0.
    ''' </summary>
    Public FileNum(8) As Integer


    ' コードの設定は
    ' ヘッダ:YYXX(YY=機能コード、XX=連番)
    Public Msg2001 As String = "Msg2001 ユーザIDを入力して下さい。"
    ''' <summary>
    ''' Each text begins with its own key, and SessionInit copies each one into Session under that
    ''' key. Error handlers read Session("Msg" &amp; code) and append a phase number in parentheses.
    ''' For example, Msg2014 followed by "(3061)" reports an open failure from the timer check.
    ''' </summary>
    Public Msg2002 As String = "Msg2002 パスワードをメール送信しました。"
    Public Msg2003 As String = "Msg2003 パスワードを送信するメールアドレスがセットされていません。"
    Public Msg2004 As String = "Msg2004 答えが間違っています。"
    Public Msg2005 As String = "Msg2005 コントロール情報をオープン出来ませんでした。"
    Public Msg2006 As String = "Msg2006 コントロール情報を読み込めませんでした。"
    Public Msg2007 As String = "Msg2007 コントロール情報をクローズ出来ませんでした。"
    Public Msg2008 As String = "Msg2008 ユーザIDが違います。"
    Public Msg2009 As String = "Msg2009 パスワードが違います。"
    Public Msg2010 As String = "Msg2010 ユーザ情報をオープン出来ませんでした。"
    Public Msg2011 As String = "Msg2011 ユーザ情報を読み込めませんでした。"
    Public Msg2012 As String = "Msg2012 ユーザ情報を読み込めませんでした。"
    Public Msg2013 As String = "Msg2013 ユーザ情報をクローズ出来ませんでした。"
    Public Msg2014 As String = "Msg2014 実行ファイルをオープン出来ませんでした。"
    Public Msg2015 As String = "Msg2015 実行ファイルを読み込めませんでした。"
    Public Msg2016 As String = "Msg2016 実行ファイルを読み込めませんでした。"
    Public Msg2017 As String = "Msg2017 実行ファイルをクローズ出来ませんでした。"
    Public Msg2018 As String = "Msg2018 同じユーザが既にログインしています。"
    Public Msg2019 As String = "Msg2019 実行ファイルを書き込めませんでした。"
    Public Msg2020 As String = "Msg2020 ログファイルをオープン出来ませんでした。"
    Public Msg2021 As String = "Msg2021 ログファイルを書き込めませんでした。"
    Public Msg2022 As String = "Msg2022 ログファイルをクローズ出来ませんでした。"
    Public Msg2023 As String = "Msg2023 パスワード回復の質問と答えが設定されていません。"
    Public Msg2024 As String = "Msg2024 パスワードを送信するメールサーバー又はメールアドレスがセットされていません。"
    Public Msg2025 As String = "Msg2025 必須項目がセットされていません。"
    Public Msg2026 As String = "Msg2026 再入力項目が不一致です。"
    Public Msg2027 As String = "Msg2027 ユーザ情報を書き込めませんでした。"
    Public Msg2028 As String = "Msg2028 独立セクション情報をオープン出来ませんでした。"
    Public Msg2029 As String = "Msg2029 独立セクション情報を読み込めませんでした。"
    Public Msg2030 As String = "Msg2030 独立セクション情報を読み込めませんでした。"
    Public Msg2031 As String = "Msg2031 独立セクション情報をクローズ出来ませんでした。"
    Public Msg2032 As String = "Msg2032 パスワードをメール送信出来ませんでした。"
    Public Msg2033 As String = "Msg2033 現ライセンスではこれ以上ユーザを登録できません。"
    Public Msg2034 As String = "Msg2034 入力内容で登録しました。"

    ''' <summary>
    ''' The 3xxx codes are the Rcode values returned by the data, addressee, reply, attachment,
    ''' section and arc readers below. For example, SAttachFileGetbyDataNo returns 3014 to 3017 for
    ''' an open, count, read or close failure.
    ''' </summary>
    Public Msg3001 As String = "Msg3001 伝達情報ファイルをオープン出来ませんでした。"
    Public Msg3002 As String = "Msg3002 伝達情報ファイルを読み込めませんでした。"
    Public Msg3003 As String = "Msg3003 伝達情報ファイルを読み込めませんでした。"
    Public Msg3004 As String = "Msg3004 伝達情報ファイルをクローズ出来ませんでした。"
    Public Msg3005 As String = "Msg3005 宛先情報ファイルをオープン出来ませんでした。"
    Public Msg3006 As String = "Msg3006 宛先情報ファイルを読み込めませんでした。"
    Public Msg3007 As String = "Msg3007 宛先情報ファイルを読み込めませんでした。"
    Public Msg3008 As String = "Msg3008 宛先情報ファイルをクローズ出来ませんでした。"
    Public Msg3009 As String = "Msg3009 返信情報ファイルをオープン出来ませんでした。"
    Public Msg3010 As String = "Msg3010 返信情報ファイルを読み込めませんでした。"
    Public Msg3011 As String = "Msg3011 返信情報ファイルを読み込めませんでした。"
    Public Msg3012 As String = "Msg3012 返信情報ファイルをクローズ出来ませんでした。"
    Public Msg3013 As String = "Msg3013 伝達情報ファイルを書き込めませんでした。"
    Public Msg3014 As String = "Msg3014 添付情報ファイルをオープン出来ませんでした。"
    Public Msg3015 As String = "Msg3015 添付情報ファイルを読み込めませんでした。"
    Public Msg3016 As String = "Msg3016 添付情報ファイルを読み込めませんでした。"
    Public Msg3017 As String = "Msg3017 添付情報ファイルをクローズ出来ませんでした。"
    Public Msg3018 As String = "Msg3018 返信添付情報ファイルをオープン出来ませんでした。"
    Public Msg3019 As String = "Msg3019 返信添付情報ファイルを読み込めませんでした。"
    Public Msg3020 As String = "Msg3020 返信添付情報ファイルを読み込めませんでした。"
    Public Msg3021 As String = "Msg3021 返信添付情報ファイルをクローズ出来ませんでした。"
    Public Msg3022 As String = "Msg3022 添付返信情報ファイルをオープン出来ませんでした。"
    Public Msg3023 As String = "Msg3023 添付返信情報ファイルを読み込めませんでした。"
    Public Msg3024 As String = "Msg3024 添付返信情報ファイルを読み込めませんでした。"
    Public Msg3025 As String = "Msg3025 添付返信情報ファイルをクローズ出来ませんでした。"
    Public Msg3026 As String = "Msg3026 宛先抽出時にユーザ情報をオープン出来ませんでした。"
    Public Msg3027 As String = "Msg3027 宛先抽出時にユーザ情報を読み込めませんでした。"
    Public Msg3028 As String = "Msg3028 宛先抽出時にユーザ情報を読み込めませんでした。"
    Public Msg3029 As String = "Msg3029 宛先抽出時にユーザ情報をクローズ出来ませんでした。"
    Public Msg3030 As String = "Msg3030 伝達情報を送信しました。"
    Public Msg3031 As String = "Msg3031 添付情報ファイルを書き込めませんでした。"
    Public Msg3032 As String = "Msg3032 返信添付情報ファイルを書き込めませんでした。"
    Public Msg3033 As String = "Msg3033 宛先情報ファイルをオープン出来ませんでした。"
    Public Msg3034 As String = "Msg3034 宛先情報ファイルを読み込めませんでした。"
    Public Msg3035 As String = "Msg3035 宛先情報ファイルを読み込めませんでした。"
    Public Msg3036 As String = "Msg3036 宛先情報ファイルを書き込めませんでした。"
    Public Msg3037 As String = "Msg3037 宛先情報ファイルをクローズ出来ませんでした。"
    Public Msg3038 As String = "Msg3038 セクション情報をオープン出来ませんでした。"
    Public Msg3039 As String = "Msg3039 セクション情報を読み込めませんでした。"
    Public Msg3040 As String = "Msg3040 セクション情報を読み込めませんでした。"
    Public Msg3041 As String = "Msg3041 セクション情報をクローズ出来ませんでした。"
    Public Msg3042 As String = "Msg3042 アーク情報をオープン出来ませんでした。"
    Public Msg3043 As String = "Msg3043 アーク情報を読み込めませんでした。"
    Public Msg3044 As String = "Msg3044 アーク情報を読み込めませんでした。"
    Public Msg3045 As String = "Msg3045 アーク情報をクローズ出来ませんでした。"
    Public Msg3046 As String = "Msg3046 セクションが選択されていないか、そののセクションに送信権限がありません。"
    Public Msg3047 As String = "Msg3047 通常セクション権限ファイル読み込み時にエラーが発生しましたので、送信権限はありません。"
    Public Msg3048 As String = "Msg3048 独立セクション権限ファイル読み込み時にエラーが発生しましたので、送信権限はありません。"
    Public Msg3049 As String = "Msg3049 宛先情報ファイルを書き込めませんでした。"
    Public Msg3050 As String = "Msg3050 返信しました。"
    Public Msg3051 As String = "Msg3051 返信文が記入されていません。"
    Public Msg3052 As String = "Msg3052 返信用添付ファイルが選択されていませんが、そのまま返信しました。"
    Public Msg3053 As String = "Msg3053 返信用添付ファイルが選択されていません。"
    Public Msg3054 As String = "Msg3054 返信情報ファイルを書き込めませんでした。"
    Public Msg3055 As String = "Msg3055 添付返信情報ファイルを書き込めませんでした。"
    Public Msg3056 As String = "Msg3056 メール情報をオープン出来ませんでした。"
    Public Msg3057 As String = "Msg3057 メール情報を読み込めませんでした。"
    Public Msg3058 As String = "Msg3058 メール情報をクローズ出来ませんでした。"
    Public Msg3059 As String = "Msg3059 表示期限切れです。"
    Public Msg3060 As String = "Msg3060 送信者が存在しません。削除されたか脱会した可能性があります。"
    Public Msg3061 As String = "Msg3061 タイマー監視時にDBアクセスエラーが発生しました。"

    ''' <summary>
    ''' E codes carry messages for input and capacity errors. SessionInit copies them into Session
    ''' like the numbered messages.
    ''' </summary>
    Public MsgE001 As String = "MsgE001 Registerパスワード等、登録情報が壊れている可能性があります。管理者に連絡して下さい。"
    Public MsgE002 As String = "MsgE002 評価使用ではこれ以上新規に伝達情報は作成出来ません。"
    Public MsgE003 As String = "MsgE003 ファイルのアップロードに失敗しました。ファイルが存在しない可能性があります。"
    Public MsgE004 As String = "MsgE004 添付返信要求にも拘らず、返信添付ファイルが選択されていません。"
    Public MsgE005 As String = "MsgE005 既に同じユーザIDで登録されています。"
    Public MsgE006 As String = "MsgE006 入力項目にエラーがあります。"
    Public MsgE007 As String = "MsgE007 データベースに登録中にエラーが発生しました。オーバフローした可能性があります。"
    Public MsgE008 As String = "MsgE008 日付の指定が正しくありません。"
    Public MsgE009 As String = "MsgE009 宛先の指定がありません。"

    Public MsgW001 As String = "MsgW001 選択された伝達情報には宛先が一つもありません。削除された可能性があります。"
    Public MsgW002 As String = "MsgW002 添付返信要求でないときは返信添付は無視されます。続行しますか？"

    ''' <summary>
    ''' CommonPrep, LogSelectInsert, TimerWatch and OnlineCheck reload this from
    ''' Session("ControlInfo") before use, because each request works on a fresh master page
    ''' instance.
    ''' </summary>
    Public ControlInfo As ControlInfo_STR
    Public SectionInfo As SectionInfo_STR
    Public SectionInfoTBL() As SectionInfo_STR
    Public IndSectionInfo As SectionInfo_STR
    Public IndSectionInfoTBL() As SectionInfo_STR
    Public IndSectCount As Integer
    Public SectionDataWk As SectionInfo_STR
    Public UserInfo As UserInfo_STR
    ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-start
    Public UserInfoPickup As UserInfo_STR
    ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-end
    Public WkDB As WkDB_STR
    Public LogFile As LogFile_STR
    Public DataInfoPickUp As DataInfo_STR
    Public DataInfoPickWk As DataInfo_STR
    ''' <summary>
    ''' Indexed from 1. SendDataInfoTBLAllGet reallocates the array and fills slots 1 to
    ''' DataInfoCount, leaving slot 0 empty.
    ''' </summary>
    Public DataInfoTBL() As DataInfo_STR
    Public DataInfoTBLWk() As DataInfo_STR
    Public DataInfoCount As Integer
    ''' <summary>
    ''' Indexed from 1 and grown one slot at a time by ReceiveDataInfoTBLAllGet. The number of
    ''' filled slots comes back through that method's RecCount argument.
    ''' </summary>
    Public ReadDataInfoTBL() As ReadDataInfo_STR
    Public ReadDataInfoCount As Integer
    ''' <summary>
    ''' Scratch record reused for every candidate in ReceiveDataInfoTBLAllGet. Because it is a
    ''' structure, each assignment into ReadDataInfoTBL stores a separate copy.
    ''' </summary>
    Public ReadDataInfoPickUp As ReadDataInfo_STR
    Public SAttachFileWk As AttachFile_STR
    Public SAttachFileTBL() As AttachFile_STR
    Public SAttachFileCount As Integer
    Public RAttachFileWk As AttachFile_STR
    Public RAttachFileTBL() As AttachFile_STR
    Public RAttachFileCount As Integer
    Public AddresseeInfoWk As AddresseeInfo_STR
    ''' <summary>
    ''' Filled from index 1 by AddresseeInfoGetByDataNo, which also sets AddresseeInfoCount.
    ''' </summary>
    Public AddresseeInfoTBL() As AddresseeInfo_STR
    Public AddresseeInfoCount As Integer
    Public AddresseeName() As String
    ''' <summary>
    ''' Filled by AddresseeInfoGetByUID and consumed by ReceiveDataInfoTBLAllGet, which sets it to
    ''' Nothing once the inbox is built.
    ''' </summary>
    Public AddresseeInfoTBLReceive() As AddresseeInfo_STR
    Public AddresseeInfoCountReceive As Integer
    Public SectionName() As String
    Public WkSectionInfoTBL() As SectionInfo_STR
    Public WkIndSectionInfoTBL() As SectionInfo_STR
    Public AddresseeEditTBL() As AddresseeEdit_STR
    Public AddresseeEditCount As Integer
    ''' <summary>
    ''' Last reply row read by ResponseInfoGetByDataNoAndUID or its NoOpen variant. It changes only
    ''' when exactly one matching row exists, so callers check the returned count before using it.
    ''' </summary>
    Public ResponseInfoWk As ResponseInfo_STR
    Public ResponseInfoTBL() As ResponseInfo_STR
    Public ResponseInfoCount As Integer
    Public ResponseAttachFileWk As ResponseAttachFile_STR
    Public ResponseAttachFileTBL() As ResponseAttachFile_STR
    Public ResponseAttachFileCount As Integer
    ''' <summary>
    ''' Filled from index 1 by both ResponseAttachFileGetbyResponseNo variants. The number of rows
    ''' comes back through their RecCount argument, not through a field.
    ''' </summary>
    Public ResponseAttachFileTempTBL() As ResponseAttachFile_STR
    Public ResAttachCount As Integer
    Public ResAttachPath() As AttachPick_STR
    Public ResAttachArray As ArrayList = New ArrayList                                      ' ﾌｧｲﾙ添付
    Public SAttachCount As Integer                                 ' 送信添付数
    Public SAttachPath() As AttachPick_STR
    Public SAttachArray As ArrayList = New ArrayList                                        ' ﾌｧｲﾙ添付
    Public RAttachCount As Integer
    Public RAttachPath() As AttachPick_STR
    Public RAttachArray As ArrayList = New ArrayList                                        ' ﾌｧｲﾙ添付

    Public WkAttach() As AttachPick_STR
    ''' <summary>
    ''' Counter pair for TimerWatch, mirrored in Session("TimerIntv") and Session("TimerValue")
    ''' because the page fields do not survive between requests.
    ''' </summary>
    Public TimerIntvl As Integer
    Public TimerValue As Integer
    Public SendContinue As Boolean
    Public EMsg As String
    Public SectionInfoPickUpTBL() As SectionInfo_STR
    Public SectionInfoPickUpTBLCount As Integer
    Public SRight() As Boolean
    Public IndSectionInfoPickUpTBL() As SectionInfo_STR
    Public IndSectionInfoPickUpTBLCount As Integer
    Public IndRight() As Boolean
    ' 選択項目Work項目
    Public SectionInfoPickUpTBLCountWk As Integer
    Public SectionInfoPickUpTBLWk() As SectionInfo_STR
    Public IndSectionInfoPickUpTBLCountWk As Integer
    Public IndSectionInfoPickUpTBLWk() As SectionInfo_STR
    Public PickUpSection As SectionInfo_STR
    Public PickUpSectionFlag As Boolean
    ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-start
    Public UserInfoPickUpTBL() As UserInfoSelected_STR
    ''' <summary>
    ''' Count paired with UserInfoPickUpTBL, whose rows UserGetToTable fills from index 1.
    ''' </summary>
    Public UserInfoPickUpTBLCount As Integer
    ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-end
    ' VelvoMex/9.20,20070220,送信範囲拡大機能追加-start
    Public TotalUserInfoTBL() As UserInfoSelected_STR
    Public TotalUserInfoTBLCount As Integer
    ' VelvoMex/9.20,20070220,送信範囲拡大機能追加-end
    Public ArcInfoPickUpTBL() As ArcInfo_STR
    Public ArcInfoPickUpTBLCount As Integer
    Public SectionDispWk() As SectionDisp_STR
    Public SectionDispWkCount As Integer
    Public SectionDispTemp As SectionDisp_STR
    Public SectionMember() As SectionMember_STR
    Public SectionMemberCount As Integer
    Public PickUpMember As SectionMember_STR
    Public PickUpMemberFlag As Boolean
    Public SelectedMemberTBL() As SelectedMember_STR
    Public SelectedMemberTBLCount As Integer
    Public SelectedMemberTBLWk As SelectedMember_STR
    Public SelectedMemberTBLArrange() As SelectedMember_STR
    Public SelectedMemberTBLAll() As SelectedMember_STR
    Public SelectedMemberTBLAllEach() As SelectedMember_STR
    Public LowerSection() As SelectedMember_STR
    Public ResponseDone As Boolean

    ' メール送信要求書き込みように使用
    Public MailRequest_Data As MailRequest_STR

    ''' <summary>
    ''' Default labels for the kinds of mail request. SessionInit copies all four into Session under
    ''' the same names.
    ''' </summary>
    Public MailSending As String = "伝達情報送信"
    Public MailCancel As String = "伝達情報取り消し"
    Public MailRecover As String = "伝達情報復旧"
    Public MailResponse As String = "伝達情報返信"
    ''' <summary>
    ''' Mail request row. MailSendFields and MailSendValues give its columns and values in the same
    ''' order, and both leave MailNo out.
    ''' </summary>
    Public Structure MailRequest_STR
        Dim MailNo As Integer
        Dim Kind As String
        Dim Sender As String
        Dim Subject As String
        Dim SDate As Date
        Dim EDate As Date
        Dim RAddr As String
        Dim DataNo As Integer
    End Structure

    ' Masterページでの初期化
    Public Sub WkAreaClear()
        ' Each array is first reallocated to two empty slots and then released further down.
        ' IndSectionInfoPickUpTBLWk and SelectedMemberTBL keep their two-slot arrays, and the
        ' count fields are not touched. The three ArrayLists are emptied in place rather than
        ' replaced.
        ReDim SectionInfoTBL(1)
        ReDim IndSectionInfoTBL(1)
        ReDim DataInfoTBL(1)
        ReDim DataInfoTBLWk(1)
        ReDim ReadDataInfoTBL(1)
        ReDim SAttachFileTBL(1)
        ReDim RAttachFileTBL(1)
        ReDim AddresseeInfoTBL(1)
        ReDim AddresseeName(1)
        ReDim AddresseeInfoTBLReceive(1)
        ReDim AddresseeEditTBL(1)
        ReDim ResponseInfoTBL(1)
        ReDim ResponseAttachFileTBL(1)
        ReDim ResponseAttachFileTempTBL(1)
        ReDim ResAttachPath(1)
        ResAttachArray.Clear()
        ReDim SAttachPath(1)
        SAttachArray.Clear()
        ReDim RAttachPath(1)
        RAttachArray.Clear()
        ReDim WkAttach(1)
        ReDim SectionInfoPickUpTBL(1)
        ReDim SRight(1)
        ReDim IndSectionInfoPickUpTBL(1)
        ReDim IndRight(1)
        ReDim SectionInfoPickUpTBLWk(1)
        ReDim IndSectionInfoPickUpTBLWk(1)
        ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-start
        ReDim UserInfoPickUpTBL(1)
        ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-end
        ' VelvoMex/9.20,20070220,送信範囲拡大機能追加-start
        ReDim TotalUserInfoTBL(1)
        ' VelvoMex/9.20,20070220,送信範囲拡大機能追加-end
        ReDim ArcInfoPickUpTBL(1)
        ReDim SectionDispWk(1)
        ReDim SectionMember(1)

        ReDim SelectedMemberTBL(1)
        ReDim SelectedMemberTBLArrange(1)
        ReDim SelectedMemberTBLAll(1)
        ReDim SelectedMemberTBLAllEach(1)
        ReDim LowerSection(1)

        ' From here on the arrays are Nothing, so any code that indexes them after this call must
        ' allocate them first.
        SectionInfoTBL = Nothing
        IndSectionInfoTBL = Nothing
        DataInfoTBL = Nothing
        DataInfoTBLWk = Nothing
        ReadDataInfoTBL = Nothing
        SAttachFileTBL = Nothing
        RAttachFileTBL = Nothing
        AddresseeInfoTBL = Nothing
        AddresseeName = Nothing
        AddresseeInfoTBLReceive = Nothing
        AddresseeEditTBL = Nothing
        ResponseInfoTBL = Nothing
        ResponseAttachFileTBL = Nothing
        ResponseAttachFileTempTBL = Nothing
        ResAttachPath = Nothing
        SAttachPath = Nothing
        RAttachPath = Nothing
        WkAttach = Nothing
        SectionInfoPickUpTBL = Nothing
        SRight = Nothing
        IndSectionInfoPickUpTBL = Nothing
        IndRight = Nothing
        SectionInfoPickUpTBLWk = Nothing
        ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-start
        UserInfoPickUpTBL = Nothing
        ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-end
        ' VelvoMex/9.20,20070220,送信範囲拡大機能追加-start
        TotalUserInfoTBL = Nothing
        ' VelvoMex/9.20,20070220,送信範囲拡大機能追加-end
        ArcInfoPickUpTBL = Nothing
        SectionDispWk = Nothing
        SectionMember = Nothing

        SelectedMemberTBLArrange = Nothing
        SelectedMemberTBLAll = Nothing
        SelectedMemberTBLAllEach = Nothing
        LowerSection = Nothing
    End Sub

    ''' <summary>
    ''' Sends one message through the host in CtrlInfo.SMTPServer, with the sender address taken
    ''' from CtrlInfo.SenderAddr. Any exception while building or sending is caught and reported
    ''' only as False, so callers cannot tell a missing host from a rejected recipient.
    ''' </summary>
    Function MailSend(ByRef CtrlInfo As ControlInfo_STR, ByVal MailTo As String, ByVal Subject As String, ByVal Content As String) As Boolean
        Dim Mail As New System.Web.Mail.MailMessage
        Dim RcptTo As String
        Dim Rcode As String

        Try
            ' The From header is a fixed display name followed by the configured address in angle
            ' brackets.
            Mail.From = "VelvoMex管理 " & "<" & CtrlInfo.SenderAddr & ">"
            Mail.To = MailTo
            Mail.Bcc = ""             ' Bcc:に指定する文字列
            Mail.Cc = ""              ' Cc:に指定する文字列
            Mail.Subject = Subject      ' Subject:に指定する文字列
            Mail.Body = Content                   ' 本文に指定する文字列
            ' The body is encoded with code page 50220, obtained through Encoding.GetEncoding,
            ' rather than with the default encoding.
            Mail.BodyEncoding = System.Text.Encoding.GetEncoding(50220)
            Mail.Priority = System.Web.Mail.MailPriority.High

            ' SmtpMail.SmtpServer is a shared property, so this assignment applies to every send
            ' in the process until the next assignment.
            System.Web.Mail.SmtpMail.SmtpServer = CtrlInfo.SMTPServer
            System.Web.Mail.SmtpMail.Send(Mail)

            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Per-request login guard. It first confirms that the work-table row still belongs to this
    ''' login, then enforces the absolute login limit, then the idle limit, and finally stamps
    ''' LastAction. Every failure ends in Response.Redirect, which ends the request, so later steps
    ''' never run after a failed check. ActionPhase is used only to tag error messages.
    ''' </summary>
    Sub CommonPrep(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal UID As String, ByVal LoginTime As Date, ByVal ActionPhase As String)
        Dim Rcode2 As String
        Dim DiffTime As Integer
        Dim Rcode3 As String
        Dim Rcode4 As String

        ' Cleared before the call, because WkDBRead2 sets a code on every path and this variable
        ' is reused for the later checks.
        Rcode4 = ""
        ' Fills the page field WkDB. The result is "0" when no row exists for UID, or when the
        ' stored LoginTime differs from LoginTime at second precision, meaning a later login has
        ' replaced this one.
        WkDBRead2(Cn, cmd, dr, UID, LoginTime, WkDB, Rcode4)

        If Rcode4 <> "" Then
            Select Case Rcode4
                ' For "0" the work row is absent or belongs to another login, so the session keys
                ' are cleared and the user goes to the not-logged-in page without the row being
                ' touched.
                Case "0"
                    SessionClear()
                    Response.Redirect("VelvoMexNoLogin.aspx")
                Case "2014"
                    Session("EMsg") = Session("Msg2014") & "(" & ActionPhase & ")"
                Case "2015"
                    Session("EMsg") = Session("Msg2015") & "(" & ActionPhase & ")"
                Case "2016"
                    Session("EMsg") = Session("Msg2016") & "(" & ActionPhase & ")"
                Case "2017"
                    Session("EMsg") = Session("Msg2017") & "(" & ActionPhase & ")"
            End Select
            ' Reached for every code other than "0", including codes the Select does not name.
            ' Logout removes this login's work row and abandons the session before the error page
            ' is shown.
            If Rcode4 <> "" Then
                Logout(Cn, cmd, dr, UID, LoginTime, Rcode4)
                Response.Redirect("OtherError.aspx")
            End If
        End If

        ' Reloaded here because this page instance is new on each request. LoginTimeLimit and
        ' NoActionTimeOut are read from it below.
        ControlInfo = CType(Session("ControlInfo"), ControlInfo_STR)
        ' Seconds since the login time stored in the work table. CInt rounds fractional seconds to
        ' the nearest whole number.
        DiffTime = CInt(DateTime.Now.Subtract(WkDB.LoginTime).TotalSeconds)
        ' ログイン時間チェック
        If DiffTime > ControlInfo.LoginTimeLimit * 60 Then
            ' With LoginTimeLimit 60 the limit is 3600 seconds, so a login 3601 seconds old takes
            ' this branch. A log entry with code "2002" and text "TimeOut" is written only when
            ' LogLoginout is on.
            If ControlInfo.LogLoginout Then
                LogWkClear(LogFile)
                LogFile.LogDate = DateTime.Now
                LogFile.LogCode = "2002"
                ' UserInfo is the page field, and this method does not load it. Callers load it
                ' from Session first, as TimerWatch does.
                LogFile.UID = UserInfo.UID
                LogFile.Name = UserInfo.Name
                LogFile.LogData1 = UserInfo.SCode
                LogFile.LogData2 = "TimeOut"
                Rcode4 = ""
                ' Written to database 5 through the cn2 triple. Any failure redirects with phase
                ' 4200 before the logout below can run.
                LogSelectWrite(cn2, cmd2, dr2, ControlInfo, 1, LogFile, Rcode4)
                If Rcode4 <> "" Then
                    Select Case Rcode4
                        Case "2020"
                            Session("EMsg") = Session("Msg2020") & "(" & "4200" & ")"
                        Case "2021"
                            Session("EMsg") = Session("Msg2021") & "(" & "4200" & ")"
                        Case "2022"
                            Session("EMsg") = Session("Msg2022") & "(" & "4200" & ")"
                    End Select

                    Response.Redirect("OtherError.aspx")
                End If
            End If
            ' The result code from Logout is not checked on this path, and the redirect to the
            ' timeout page follows in every case.
            Logout(Cn, cmd, dr, UID, LoginTime, Rcode4)
            Response.Redirect("VelvoMexTimeOut.aspx")
        End If
        ' Seconds since the last stamped action. With NoActionTimeOut 30 the limit below is 30 *
        ' 60 + 15 = 1815 seconds, so 1816 seconds of inactivity logs the user out.
        DiffTime = CInt(DateTime.Now.Subtract(WkDB.LastAction).TotalSeconds)
        ' Action時間チェック
        If DiffTime > ControlInfo.NoActionTimeOut * 60 + 15 Then
            Logout(Cn, cmd, dr, UID, LoginTime, Rcode4)
            Response.Redirect("VelvoMexNoActionTimeOut.aspx")
        End If
        ' LastAction is stamped only after both checks pass, so a session that has already timed
        ' out never refreshes its own idle clock.
        WkDB.LastAction = DateTime.Now
        ' Writes LoginTime, LastAction and CheckOn from WkDB. CheckOn keeps the value WkDBRead2
        ' just loaded, and only LastAction changes.
        WkDBWrite2(Cn, cmd, dr, UID, WkDB, Rcode4)
        If Rcode4 <> "" Then
            Select Case Rcode4
                Case "2014"
                    Session("EMsg") = Session("Msg2014") & "(" & ActionPhase & ")"
                Case "2019"
                    Session("EMsg") = Session("Msg2019") & "(" & ActionPhase & ")"
                Case "2017"
                    Session("EMsg") = Session("Msg2017") & "(" & ActionPhase & ")"
            End Select
            If Rcode4 <> "" Then
                Logout(Cn, cmd, dr, UID, LoginTime, Rcode4)
                Response.Redirect("OtherError.aspx")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clear and RemoveAll both empty the key collection. Abandon ends the session after this
    ''' request, so the next request gets a new session, which MP_Init initializes again.
    ''' </summary>
    Sub SessionAbandon()
        Session.Clear()
        Session.RemoveAll()
        Session.Abandon()
    End Sub

    ''' <summary>
    ''' Ends a login. It clears page tables and session keys, deletes the user's work row only if it
    ''' still belongs to this login, closes database 6 and abandons the session. Rcode ends as "" on
    ''' success, "2014" if the database cannot be opened, "2019" if the check or delete fails, and
    ''' "2017" if the close fails. The early exits skip SessionAbandon, although SessionClear has
    ''' already run.
    ''' </summary>
    Sub Logout(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UID As String, ByRef LoginTime As Date, ByRef Rcode As String)
        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean
        ' This local shadows the page field WkDB, so the work row read here does not overwrite the
        ' state CommonPrep used.
        Dim WkDB As WkDB_STR
        Dim Rcode2 As String

        ' Both clears run before any database work, so the page tables and session keys are gone
        ' even when the steps below fail.
        WkAreaClear()
        SessionClear()
        Rcode = ""

        ' 実行ファイル更新
        WkOpen = DBOpen(Cn, "VelvoMex6")
        If WkOpen = False Then   ' DBオープンエラー
            Rcode = "2014"
            Exit Sub
        End If
        ' WkDBRead3 reuses the connection opened just above and leaves it open on its normal
        ' paths. It returns "" only when the stored LoginTime matches this login to the second.
        WkDBRead3(Cn, cmd, dr, UID, LoginTime, WkDB, Rcode)
        ' For "0" (no row, or a row owned by a newer login) nothing is deleted, so a later login
        ' by the same user keeps its row.
        If Rcode <> "0" Then
            If Rcode <> "" Then
                Rcode = "2019"                      ' 実行ファイル書込みエラー
                Exit Sub
            End If
            ' Only reached after a "" result, so the row removed is the one belonging to this
            ' login.
            WkOpen = RecordDelete(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", "UID= '" & UID & "'")
            If WkOpen = False Then
                WkBoolean = DBClose(Cn)
                Rcode = "2019"
                Exit Sub
            End If
        End If

        WkOpen = DBClose(Cn)
        If WkOpen = False Then
            Rcode = "2017"                      ' 実行ファイルクローズエラー
        Else
            Rcode = ""
        End If
        ' Runs only on the normal paths, after the close result has been recorded in Rcode.
        SessionAbandon()
    End Sub
    ''' <summary>
    ''' Sets each per-login key to Nothing but keeps the message texts, DBPath, CSVPath and mail
    ''' texts stored by SessionInit. The self-entry section and rights keys that SessionInit set are
    ''' cleared as well, and MP_Init does not restore them because it tests only DBPath.
    ''' </summary>
    Sub SessionClear()
        Session("EMsg") = Nothing
        Session("DBKey") = Nothing                                   ' コントロール
        Session("DBKey1") = Nothing
        Session("UName") = Nothing                                 ' ﾕｰｻﾞ名
        Session("DBKey2") = Nothing                                   ' ログイン時刻
        Session("ControlInfo") = Nothing                           ' コントロール情報
        Session("UserInfo") = Nothing                              ' ユーザ情報
        Session("UTLLoad") = Nothing
        Session("CreateUserLoad") = Nothing
        Session("SelfEntSectionDef") = Nothing
        Session("SelfEntSection") = Nothing
        Session("SelfEntSectionName") = Nothing
        Session("IndSecCount") = Nothing
        Session("IndSecTbl") = Nothing
        Session("NRightFName") = Nothing
        Session("NRightColCode") = Nothing
        Session("IRightFName") = Nothing
        Session("IRightColCode") = Nothing
        Session("SendRead") = Nothing                              ' 送信読み込み可否
        Session("SendCount") = Nothing                             ' 送信数
        Session("SendInfo") = Nothing                              ' 送信情報
        Session("SendIndex") = Nothing                             ' 送信インデックス
        Session("SendDetail") = Nothing                            ' 送信内容
        Session("AddresseeInfo") = Nothing                         ' 宛先情報
        Session("AddresseeName") = Nothing
        Session("SectionName") = Nothing
        Session("AddresseeInfoCount") = Nothing
        Session("ResponseInfo") = Nothing                          ' 返信情報
        Session("RespoinseInfoCount") = Nothing
        Session("SAttachFile") = Nothing
        Session("SAttachFileCount") = Nothing
        Session("RAttachFile") = Nothing
        Session("RAttachFileCount") = Nothing
        Session("ResponseAttachFile") = Nothing
        Session("ResponseAttachFileCount") = Nothing

        Session("SendDetail") = Nothing                            ' 送信内容
        Session("SendDone") = Nothing                              ' 送信済み区分(True:既送信,False:未送信)
        Session("SendNew") = Nothing
        Session("DataInfoNew") = Nothing
        Session("AddresseeEditCount") = Nothing
        Session("AddresseeEdit") = Nothing
        Session("SAttachCount") = Nothing
        Session("SAttachPath") = Nothing
        Session("SAttachArray") = Nothing
        Session("RAttachCount") = Nothing
        Session("RAttachPath") = Nothing
        Session("RAttachArray") = Nothing
        Session("TimerIntv") = Nothing
        Session("TimerValue") = Nothing
        Session("SendContinue") = Nothing
        Session("EMsg") = Nothing
        Session("DataInfoPickUp") = Nothing
        Session("AddresseePrep") = Nothing
        Session("SectionInfoPickUpTBL") = Nothing
        Session("SectionInfoPickUpCount") = Nothing
        Session("SRight") = Nothing
        Session("IndSectionInfoPickUpTBL") = Nothing
        Session("IndSectionInfoPickUpTBLCount") = Nothing
        Session("IndSRight") = Nothing
        Session("PickUpSection") = Nothing
        Session("PickUpSectionFlag") = Nothing

        ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-start
        Session("UserInfoPickUpTBL") = Nothing
        Session("UserInfoPickUpTBLCount") = Nothing
        ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-end
        ' VelvoMex/9.20,20070220,送信範囲拡大機能追加-start
        Session("TotalUserInfoTBL") = Nothing
        Session("TotalUserInfoTBLCount") = Nothing
        ' VelvoMex/9.20,20070220,送信範囲拡大機能追加-end
        Session("ArcInfoPickUpTBL") = Nothing
        Session("ArcInfoPickUpTBLCount") = Nothing
        Session("SectionDispWk") = Nothing
        Session("SectionDispWkCount") = Nothing
        Session("SectionMember") = Nothing
        Session("SectionMemberCount") = Nothing
        Session("PickUpMember") = Nothing
        Session("PickUpMemberFlag") = Nothing

        Session("SelectedMemberTBL") = Nothing
        Session("SelectedMemberTBLCount") = Nothing

        Session("ReceiveRead") = Nothing
        Session("ReceiveCount") = Nothing
        Session("ReceiveInfo") = Nothing
        Session("ReadTarget") = Nothing
        Session("ReadDetail") = Nothing

        Session("ResAttachArray") = Nothing
        Session("ResponseDone") = Nothing
        Session("Menu") = Nothing
        Session("ItemCnt") = Nothing
    End Sub

    ' ログインしていない新しいセッションでもDBPath等を読み込む(CommonPrepがVelvoMexNoLoginへ送れるように)
    Private Sub MP_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' DBPath is the marker for initialization. Once SessionInit has stored it, even as an
        ' empty string, this check is false for the rest of the session.
        If Session("DBPath") Is Nothing Then
            SessionInit()
        End If
    End Sub

    ''' <summary>
    ''' Loads per-session settings in four steps: it copies every message text into Session, reads
    ''' the optional appSettings keys with defaults, resolves the self-entry section, and sets the
    ''' mail text defaults. A missing appSettings key reads as Nothing, and each If below replaces
    ''' that with its default.
    ''' </summary>
    Sub SessionInit()
        Dim Wstr As String
        Dim WstrDef As String
        Dim Wint As Integer

        WstrDef = ""
        Session("Msg2001") = Msg2001
        Session("Msg2002") = Msg2002
        Session("Msg2003") = Msg2003
        Session("Msg2004") = Msg2004
        Session("Msg2005") = Msg2005
        Session("Msg2006") = Msg2006
        Session("Msg2007") = Msg2007
        Session("Msg2008") = Msg2008
        Session("Msg2009") = Msg2009
        Session("Msg2010") = Msg2010
        Session("Msg2011") = Msg2011
        Session("Msg2012") = Msg2012
        Session("Msg2013") = Msg2013
        Session("Msg2014") = Msg2014
        Session("Msg2015") = Msg2015
        Session("Msg2016") = Msg2016
        Session("Msg2017") = Msg2017
        Session("Msg2018") = Msg2018
        Session("Msg2019") = Msg2019
        Session("Msg2020") = Msg2020
        Session("Msg2021") = Msg2021
        Session("Msg2022") = Msg2022
        Session("Msg2023") = Msg2023
        Session("Msg2024") = Msg2024
        Session("Msg2025") = Msg2025
        Session("Msg2026") = Msg2026
        Session("Msg2027") = Msg2027
        Session("Msg2028") = Msg2028
        Session("Msg2029") = Msg2029
        Session("Msg2030") = Msg2030
        Session("Msg2031") = Msg2031
        Session("Msg2032") = Msg2032
        Session("Msg2033") = Msg2033
        Session("Msg2034") = Msg2034

        Session("Msg3001") = Msg3001
        Session("Msg3002") = Msg3002
        Session("Msg3003") = Msg3003
        Session("Msg3004") = Msg3004
        Session("Msg3005") = Msg3005
        Session("Msg3006") = Msg3006
        Session("Msg3007") = Msg3007
        Session("Msg3008") = Msg3008
        Session("Msg3009") = Msg3009
        Session("Msg3010") = Msg3010
        Session("Msg3011") = Msg3011
        Session("Msg3012") = Msg3012
        Session("Msg3013") = Msg3013
        Session("Msg3014") = Msg3014
        Session("Msg3015") = Msg3015
        Session("Msg3016") = Msg3016
        Session("Msg3017") = Msg3017
        Session("Msg3018") = Msg3018
        Session("Msg3019") = Msg3019
        Session("Msg3020") = Msg3020
        Session("Msg3021") = Msg3021
        Session("Msg3022") = Msg3022
        Session("Msg3023") = Msg3023
        Session("Msg3024") = Msg3024
        Session("Msg3025") = Msg3025
        Session("Msg3026") = Msg3026
        Session("Msg3027") = Msg3027
        Session("Msg3028") = Msg3028
        Session("Msg3029") = Msg3029
        Session("Msg3030") = Msg3030
        Session("Msg3031") = Msg3031
        Session("Msg3032") = Msg3032
        Session("Msg3033") = Msg3033
        Session("Msg3034") = Msg3034
        Session("Msg3035") = Msg3035
        Session("Msg3036") = Msg3036
        Session("Msg3037") = Msg3037
        Session("Msg3038") = Msg3038
        Session("Msg3039") = Msg3039
        Session("Msg3040") = Msg3040
        Session("Msg3041") = Msg3041
        Session("Msg3042") = Msg3042
        Session("Msg3043") = Msg3043
        Session("Msg3044") = Msg3044
        Session("Msg3045") = Msg3045
        Session("Msg3046") = Msg3046
        Session("Msg3047") = Msg3047
        Session("Msg3048") = Msg3048
        Session("Msg3049") = Msg3049
        Session("Msg3050") = Msg3050
        Session("Msg3051") = Msg3051
        Session("Msg3052") = Msg3052
        Session("Msg3053") = Msg3053
        Session("Msg3054") = Msg3054
        Session("Msg3055") = Msg3055
        Session("Msg3056") = Msg3056
        Session("Msg3057") = Msg3057
        Session("Msg3058") = Msg3058
        Session("Msg3059") = Msg3059
        Session("Msg3060") = Msg3060
        Session("MsgE001") = MsgE001
        Session("MsgE002") = MsgE002
        Session("MsgE003") = MsgE003
        Session("MsgE004") = MsgE004
        Session("MsgE005") = MsgE005
        Session("MsgE006") = MsgE006
        Session("MsgE007") = MsgE007
        Session("MsgE008") = MsgE008
        Session("MsgE009") = MsgE009

        Session("MsgW001") = MsgW001
        Session("MsgW002") = MsgW002

        ' Display and path switches are copied from appSettings as raw strings. Their
        ' interpretation is left to the pages that read them.
        Session("DBPath") = System.Configuration.ConfigurationManager.AppSettings("DBPath")
        Session("CSVPath") = System.Configuration.ConfigurationManager.AppSettings("CSVPath")
        Session("CodeLine") = System.Configuration.ConfigurationManager.AppSettings("CodeLine")
        Session("DispUID") = System.Configuration.ConfigurationManager.AppSettings("DispUID")
        Session("DispSCode") = System.Configuration.ConfigurationManager.AppSettings("DispSCode")
        Session("ReadUIDDisp") = System.Configuration.ConfigurationManager.AppSettings("ReadUIDDisp")
        Session("ResAttachNeed") = System.Configuration.ConfigurationManager.AppSettings("ResAttachNeed")
        ' Session values are Object, so this is a late-bound comparison in which an empty string
        ' also equals Nothing. An empty setting therefore ends as "" just like a missing one.
        If Session("DBPath") = Nothing Then
            Session("DBPath") = ""
        End If
        If Session("CSVPath") = Nothing Then
            Session("CSVPath") = ""
        End If
        If Session("CodeLine") = Nothing Then
            Session("CodeLine") = ""
        End If
        If Session("DispUID") = Nothing Then
            Session("DispUID") = ""
        End If
        If Session("DispSCode") = Nothing Then
            Session("DispSCode") = ""
        End If
        If Session("ReadUIDDisp") = Nothing Then
            Session("ReadUIDDisp") = ""
        End If
        If Session("ResAttachNeed") = Nothing Then
            Session("ResAttachNeed") = ""
        End If
        ' Fixed extension for every database file name that DBOpen builds.
        Session("Ext") = "icl"

        ' There are four outcomes. If the setting is absent, the fixed section "0000" named
        ' "Orphan" is used, with rights names from appSettings. "1" leaves SelfEntSection unset.
        ' "2" looks up SelfEntSection in IndSectionInfo. Any other value clears the setting and
        ' falls back to "0000" with blank rights names.
        Session("SelfEntSectionDef") = System.Configuration.ConfigurationManager.AppSettings("SelfEntSectionDef")
        If Session("SelfEntSectionDef") = Nothing Then
            Session("SelfEntSection") = "0000"
            Session("SelfEntSectionName") = "Orphan"
            Session("NRightFName") = System.Configuration.ConfigurationManager.AppSettings("NRightFName")
            If Session("NRightFName") = Nothing Then
                Session("NRightFName") = ""
            End If
            Session("NRightColCode") = System.Configuration.ConfigurationManager.AppSettings("NRightColCode")
            If Session("NRightColCode") = Nothing Then
                Session("NRightColCode") = ""
            End If
            ' Column code names are cut to their first 20 characters. For example, a 25-character
            ' value keeps characters 1 to 20 through Mid.
            Wstr = Session("NRightColCode")
            If Wstr.Length > 20 Then
                Wstr = Mid(Wstr, 1, 20)
            End If
            Session("NRightColCode") = Wstr
            Session("IRightFName") = System.Configuration.ConfigurationManager.AppSettings("IRightFName")
            If Session("IRightFName") = Nothing Then
                Session("IRightFName") = ""
            End If
            Session("IRightColCode") = System.Configuration.ConfigurationManager.AppSettings("IRightColCode")
            If Session("IRightColCode") = Nothing Then
                Session("IRightColCode") = ""
            End If
            Wstr = Session("IRightColCode")
            If Wstr.Length > 20 Then
                Wstr = Mid(Wstr, 1, 20)
            End If
            Session("IRightColCode") = Wstr
        Else
            If Session("SelfEntSectionDef") <> "1" Then
                If Session("SelfEntSectionDef") = "2" Then
                    Session("SelfEntSection") = System.Configuration.ConfigurationManager.AppSettings("SelfEntSection")      ' 自己入力のセクションID
                    If Session("SelfEntSection") <> Nothing Then
                        Wstr = Session("SelfEntSection")
                        ' IndSecGet returns False only for an open, count, read or close failure,
                        ' each with a code in WstrDef. It returns True with WstrDef "0" when no
                        ' single row matched the code.
                        If IndSecGet(cn3, cmd3, dr3, Wstr, IndSectionInfo, WstrDef) = False Then
                            If WstrDef <> "" Then
                                Select Case WstrDef
                                    Case "2028"
                                        Session("EMsg") = Session("Msg2028") & "(" & "2062" & ")"
                                    Case "2029"
                                        Session("EMsg") = Session("Msg2029") & "(" & "2063" & ")"
                                    Case "2030"
                                        Session("EMsg") = Session("Msg2030") & "(" & "2064" & ")"
                                    Case "2031"
                                        Session("EMsg") = Session("Msg2031") & "(" & "2065" & ")"
                                End Select
                                Response.Redirect("OtherError.aspx")
                            End If
                            Session("SelfEntSection") = Nothing
                        Else
                            ' After a True result, a non-empty WstrDef is the "0" for no single
                            ' match. That case is reported as a read error with phase 2063.
                            If WstrDef <> "" Then
                                Session("EMsg") = Session("Msg2029") & "(" & "2063" & ")"
                                Response.Redirect("OtherError.aspx")
                            End If
                            Session("SelfEntSectionName") = IndSectionInfo.Name      ' 自己入力のセクション名称
                            Session("NRightFName") = IndSectionInfo.NRightFName      ' 独立の名称ファイル名
                            Session("NRightColCode") = IndSectionInfo.NRightColCode       ' 独立のコードカラム名
                            Session("IRightFName") = IndSectionInfo.IRightFName
                            Session("IRightColCode") = IndSectionInfo.IRightColCode
                        End If
                    Else
                        ' Setting "2" without a SelfEntSection key falls back to the same fixed
                        ' section as the absent case, but with blank rights names instead of the
                        ' appSettings values.
                        Session("SelfEntSectionDef") = Nothing
                        Session("SelfEntSection") = "0000"
                        Session("SelfEntSectionName") = "Orphan"  ' 自己入力のセクション名が無い場合の表示名
                        Session("NRightFName") = ""
                        Session("NRightColCode") = ""
                        Session("IRightFName") = ""
                        Session("IRightColCode") = ""
                    End If
                Else
                    Session("SelfEntSectionDef") = Nothing
                    Session("SelfEntSection") = "0000"              ' 全部選択
                    Session("SelfEntSectionName") = "Orphan"  ' 自己入力のセクション名が無い場合の表示名
                    Session("NRightFName") = ""
                    Session("NRightColCode") = ""
                    Session("IRightFName") = ""
                    Session("IRightColCode") = ""
                End If
            End If
        End If

        ' Mail件名、添付文章default
        Session("MailSending") = MailSending
        Session("MailCancel") = MailCancel
        Session("MailRecover") = MailRecover
        Session("MailResponse") = MailResponse

        ' RecoverSubject
        Session("RecoverSubject") = System.Configuration.ConfigurationManager.AppSettings("RecoverSubject")
        ' An empty appSettings value also compares equal to Nothing, so it receives the default
        ' subject as well.
        If Session("RecoverSubject") = Nothing Then
            Session("RecoverSubject") = "VelvoMexからのお知らせ"
        End If

        ' RecoverContentsHeader1
        Session("RecoverContentsHeader1") = System.Configuration.ConfigurationManager.AppSettings("RecoverContentsHeader1")
        If Session("RecoverContentsHeader1") = Nothing Then
            Session("RecoverContentsHeader1") = "あなたのパスワードは"
        End If

        ' RecoverContentsHeader2
        Session("RecoverContentsHeader2") = System.Configuration.ConfigurationManager.AppSettings("RecoverContentsHeader2")
        If Session("RecoverContentsHeader2") = Nothing Then
            Session("RecoverContentsHeader2") = "です。"
        End If

        ' ChangeSubject
        Session("ChangeSubject") = System.Configuration.ConfigurationManager.AppSettings("ChangeSubject")
        If Session("ChangeSubject") = Nothing Then
            Session("ChangeSubject") = "VelvoMexからのお知らせ"
        End If

        ' ChangeContentsHeader1
        ' ChangeContentsHeader2
        ' ChangeContentsHeader3
        Session("ChangeContentsHeader1") = System.Configuration.ConfigurationManager.AppSettings("ChangeContentsHeader1")
        If Session("ChangeContentsHeader1") = Nothing Then
            Session("ChangeContentsHeader1") = "あなたのパスワードは"
        End If
        Session("ChangeContentsHeader2") = System.Configuration.ConfigurationManager.AppSettings("ChangeContentsHeader2")
        If Session("ChangeContentsHeader2") = Nothing Then
            Session("ChangeContentsHeader2") = "から"
        End If
        Session("ChangeContentsHeader3") = System.Configuration.ConfigurationManager.AppSettings("ChangeContentsHeader3")
        If Session("ChangeContentsHeader3") = Nothing Then
            Session("ChangeContentsHeader3") = "に変更されました。"
        End If

        Session("InfiniteRead") = System.Configuration.ConfigurationManager.AppSettings("InfiniteRead")
        If Session("InfiniteRead") = Nothing Then
            Session("InfiniteRead") = "N"
        End If
        ' Parsed only when the key is present and non-empty. Otherwise Session("ReadFirst") is
        ' left as it was, and the default below applies.
        Wstr = System.Configuration.ConfigurationManager.AppSettings("ReadFirst")
        If Wstr <> "" Then
            Session("ReadFirst") = Integer.Parse(Wstr)         ' 既定の表示期間
        End If
        ' A configured 0 also compares equal to Nothing under late binding, so it becomes 8 like a
        ' missing value.
        If Session("ReadFirst") = Nothing Then
            Session("ReadFirst") = 8
        End If

        ' Defaults to 0 and accepts only 0, 1 or 2. For example, "3" parses but is reset to 0, and
        ' "abc" throws inside the Try, leaving the 0.
        Session("AttachAllow") = 0
        Wstr = System.Configuration.ConfigurationManager.AppSettings("AttachAllow")
        If Wstr <> "" Then
            Try
                Session("AttachAllow") = System.Int32.Parse(Wstr)
                If Session("AttachAllow") < 0 Or Session("AttachAllow") > 2 Then
                    Session("AttachAllow") = 0
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Looks up one independent section by code in database 2 and copies it into SectionData. It
    ''' returns True with Rcode "" when exactly one row matches, and True with Rcode "0" when zero
    ''' or several rows match, leaving SectionData untouched. It returns False with 2028, 2029, 2030
    ''' or 2031 for an open, count, read or close failure.
    ''' </summary>
    Function IndSecGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal SCode As String, ByRef SectionData As SectionInfo_STR, ByRef Rcode As String) As Boolean
        Dim Wint As Integer
        Dim WkBoolean As Boolean

        IndSecGet = False
        If DBOpen(cn, "VelvoMex2") = False Then
            Rcode = "2028"
            Exit Function
        End If
        If RecordCountGet(cn, cmd, dr, "VelvoMex2", "IndSectionInfo", "SCode= '" & SCode & "'", Wint) = False Then
            Rcode = "2029"
            WkBoolean = DBClose(cn)
            Exit Function
        End If
        ' Two rows with the same code are treated as not found rather than returning the first of
        ' them.
        If Wint = 1 Then
            ' A counter of 0 tells RecordGet to run the SELECT and open a new reader before
            ' reading the first row.
            Wint = 0
            If RecordGet(cn, cmd, dr, "VelvoMex2", "IndSectionInfo", "SCode= '" & SCode & "'", Wint) = False Then
                Rcode = "2030"
                WkBoolean = DBClose(cn)
                Exit Function
            End If
            SectionInfoRead(dr, SectionData)
            If DBClose(cn) = False Then
                Rcode = "2031"
                Exit Function
            End If
            Rcode = ""
            IndSecGet = True
        Else
            WkBoolean = DBClose(cn)
            Rcode = "0"
            IndSecGet = True
        End If
    End Function
    ''' <summary>
    ''' Maps columns 0 to 9 by ordinal. Text columns turn NULL into an empty string, but the integer
    ''' and Boolean columns 0, 7 and 8 are read directly and throw on NULL. The reader must already
    ''' be positioned on a row by RecordGet.
    ''' </summary>
    Sub SectionInfoRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef SectionInfoWk As SectionInfo_STR)
        SectionInfoWk.SNo = dr.GetInt32(0)
        If Not dr.IsDBNull(1) Then
            SectionInfoWk.SCode = dr.GetString(1)
        Else
            SectionInfoWk.SCode = ""
        End If
        If Not dr.IsDBNull(2) Then
            SectionInfoWk.Name = dr.GetString(2)
        Else
            SectionInfoWk.Name = ""
        End If
        If Not dr.IsDBNull(3) Then
            SectionInfoWk.NRightFName = dr.GetString(3)
        Else
            SectionInfoWk.NRightFName = ""
        End If
        If Not dr.IsDBNull(4) Then
            SectionInfoWk.NRightColCode = dr.GetString(4)
        Else
            SectionInfoWk.NRightColCode = ""
        End If
        If Not dr.IsDBNull(5) Then
            SectionInfoWk.IRightFName = dr.GetString(5)
        Else
            SectionInfoWk.IRightFName = ""
        End If
        If Not dr.IsDBNull(6) Then
            SectionInfoWk.IRightColCode = dr.GetString(6)
        Else
            SectionInfoWk.IRightColCode = ""
        End If
        SectionInfoWk.Reserve1 = dr.GetInt32(7)
        SectionInfoWk.Reserve2 = dr.GetBoolean(8)
        If Not dr.IsDBNull(9) Then
            SectionInfoWk.Reserve3 = dr.GetString(9)
        Else
            SectionInfoWk.Reserve3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Loads every IndSectionInfo row into a table indexed from 1. It counts the rows, sizes the
    ''' array to Scount + 1 slots, then reads Scount rows through one reader. Failures return False
    ''' with 2028 to 2031, and with zero rows the table is left as the caller passed it.
    ''' </summary>
    Function IndSectGetToTable(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef Scount As Integer, ByRef SectionDatatable() As SectionInfo_STR, ByRef Rcode As String) As Boolean
        Dim Wcnt As Integer
        Dim Wsc As Integer
        Dim WkBoolean As Boolean

        IndSectGetToTable = False
        If DBOpen(cn, "VelvoMex2") = False Then
            Rcode = "2028"
            Exit Function
        End If
        Dim Where As String
        Where = ""
        If RecordCountGet(cn, cmd, dr, "VelvoMex2", "IndSectionInfo", Where, Scount) = False Then
            Rcode = "2029"
            WkBoolean = DBClose(cn)
            Exit Function
        End If
        If Scount > 0 Then
            ' Preserve keeps entries the caller already had in range. An array that is Nothing is
            ' simply allocated with slots 0 to Scount.
            ReDim Preserve SectionDatatable(Scount)
            Wcnt = 0
            ' Wcnt starts at 0, so the first RecordGet opens the reader and later calls only
            ' advance it. The loop assumes the row count has not changed since the COUNT query.
            For Wsc = 1 To Scount
                If RecordGet(cn, cmd, dr, "VelvoMex2", "IndSectionInfo", Where, Wcnt) = False Then
                    Rcode = "2030"
                    WkBoolean = DBClose(cn)
                    Exit Function
                End If
                SectionInfoRead(dr, SectionDatatable(Wsc))
            Next Wsc
        End If

        If DBClose(cn) = False Then
            Rcode = "2031"
            Exit Function
        End If
        Rcode = ""
        IndSectGetToTable = True

    End Function

    ''' <summary>
    ''' Same count-then-read pattern as IndSectGetToTable, applied to the SectionInfo table and
    ''' returning codes 3038 to 3041.
    ''' </summary>
    Function SectGetToTable(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef Scount As Integer, ByRef SectionDatatable() As SectionInfo_STR, ByRef Rcode As String) As Boolean
        Dim Wcnt As Integer
        Dim Wsc As Integer
        Dim WkBoolean As Boolean

        SectGetToTable = False
        If DBOpen(cn, "VelvoMex2") = False Then
            Rcode = "3038"
            Exit Function
        End If
        Dim Where As String
        Where = ""
        If RecordCountGet(cn, cmd, dr, "VelvoMex2", "SectionInfo", Where, Scount) = False Then
            Rcode = "3039"
            WkBoolean = DBClose(cn)
            Exit Function
        End If
        If Scount > 0 Then
            ReDim Preserve SectionDatatable(Scount)
            Wcnt = 0
            For Wsc = 1 To Scount
                If RecordGet(cn, cmd, dr, "VelvoMex2", "SectionInfo", Where, Wcnt) = False Then
                    Rcode = "3040"
                    WkBoolean = DBClose(cn)
                    Exit Function
                End If
                SectionInfoRead(dr, SectionDatatable(Wsc))
            Next Wsc
        End If

        If DBClose(cn) = False Then
            Rcode = "3041"
            Exit Function
        End If
        Rcode = ""
        SectGetToTable = True

    End Function

    ''' <summary>
    ''' Same count-then-read pattern for the ArcInfo table, returning codes 3042 to 3045. It copies
    ''' the number and the two codes inline instead of through a shared reader routine.
    ''' </summary>
    Function ArcGetToTable(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef Acount As Integer, ByRef Arctable() As ArcInfo_STR, ByRef Rcode As String) As Boolean
        Dim Wcnt As Integer
        Dim Wasection As Integer
        Dim WkBoolean As Boolean

        ArcGetToTable = False
        If DBOpen(cn, "VelvoMex2") = False Then
            Rcode = "3042"
            Exit Function
        End If
        Dim Where As String
        Where = ""
        If RecordCountGet(cn, cmd, dr, "VelvoMex2", "ArcInfo", Where, Acount) = False Then
            Rcode = "3043"
            WkBoolean = DBClose(cn)
            Exit Function
        End If
        If Acount > 0 Then
            ReDim Preserve Arctable(Acount)
            Wcnt = 0
            For Wasection = 1 To Acount
                If RecordGet(cn, cmd, dr, "VelvoMex2", "ArcInfo", Where, Wcnt) = False Then
                    Rcode = "3044"
                    WkBoolean = DBClose(cn)
                    Exit Function
                End If
                Arctable(Wasection).ArcNo = dr.GetInt32(0)
                If Not dr.IsDBNull(1) Then
                    Arctable(Wasection).SCode = dr.GetString(1)
                Else
                    Arctable(Wasection).SCode = ""
                End If
                If Not dr.IsDBNull(2) Then
                    Arctable(Wasection).ECode = dr.GetString(2)
                Else
                    Arctable(Wasection).ECode = ""
                End If
            Next Wasection
        End If

        If DBClose(cn) = False Then
            Rcode = "3045"
            Exit Function
        End If
        Rcode = ""
        ArcGetToTable = True

    End Function

    ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-start
    Function UserGetToTable(ByRef cn As System.Data.OleDb.OleDbConnection _
                        , ByRef cmd As System.Data.OleDb.OleDbCommand _
                        , ByRef dr As System.Data.OleDb.OleDbDataReader _
                        , ByRef Ucount As Integer _
                        , ByRef UTBL() As UserInfoSelected_STR _
                        , ByRef Rcode As String) As Boolean
        ' Loads every user, including closed ones, into a pick table indexed from 1, copying only
        ' the selection columns. It returns codes 2020, 2021, 2022 and 2023 for an open, count,
        ' read or close failure. CloseMark in column 13 is read without a NULL check.
        Dim Wcnt As Integer
        Dim Wus As Integer
        Dim WkBoolean As Boolean

        UserGetToTable = False
        If DBOpen(cn, "VelvoMex2") = False Then
            Rcode = "2020"
            Exit Function
        End If
        Dim Where As String
        Where = ""
        If RecordCountGet(cn, cmd, dr, "VelvoMex2", "UserInfo", Where, Ucount) = False Then
            Rcode = "2021"
            WkBoolean = DBClose(cn)
            Exit Function
        End If
        If Ucount > 0 Then
            ReDim Preserve UTBL(Ucount)
            Wcnt = 0
            For Wus = 1 To Ucount
                If RecordGet(cn, cmd, dr, "VelvoMex2", "UserInfo", Where, Wcnt) = False Then
                    Rcode = "2022"
                    WkBoolean = DBClose(cn)
                    Exit Function
                End If
                If Not dr.IsDBNull(1) Then
                    UTBL(Wus).UID = dr.GetString(1)
                Else
                    UTBL(Wus).UID = ""
                End If
                If Not dr.IsDBNull(3) Then
                    UTBL(Wus).Name = dr.GetString(3)
                Else
                    UTBL(Wus).Name = ""
                End If
                If Not dr.IsDBNull(6) Then
                    UTBL(Wus).SCode = dr.GetString(6)
                Else
                    UTBL(Wus).SCode = ""
                End If
                If Not dr.IsDBNull(11) Then
                    UTBL(Wus).DAddr = dr.GetString(11)
                Else
                    UTBL(Wus).DAddr = ""
                End If
                If Not dr.IsDBNull(12) Then
                    UTBL(Wus).RAddr = dr.GetString(12)
                Else
                    UTBL(Wus).RAddr = ""
                End If
                UTBL(Wus).CloseMark = dr.GetBoolean(13)
            Next Wus
        End If

        If DBClose(cn) = False Then
            Rcode = "2023"
            Exit Function
        End If
        Rcode = ""
        UserGetToTable = True

    End Function
    ' VelvoMex/7.20,20070420,選択可能ユーザ一覧機能追加-end


    Sub ControlRead(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef CtrlWk As ControlInfo_STR, ByVal Sw As Boolean, ByRef RCode As String)
        ' Reads the first ControlInfo row of database 1 into CtrlWk by the fixed ordinals 0 to 62,
        ' always through the page's cmd1 and dr1. When Sw is False the connection stays open after
        ' a successful read and also after a read failure, so ControlInfoClose can close it later.
        ' Codes: 2005 open, 2006 read, 2007 close.
        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean
        Dim wint As Integer

        WkOpen = DBOpen(Cn, "VelvoMex1")
        If WkOpen = False Then   ' DBオープンエラー
            RCode = "2005"
            Exit Sub
        End If
        wint = 0
        ' An empty filter makes RecordGet read only the first row the provider returns.
        WkOpen = RecordGet(Cn, cmd1, dr1, "VelvoMex1", "ControlInfo", "", wint)
        If WkOpen = False Then
            RCode = "2006"
            If Sw = True Then
                WkBoolean = DBClose(Cn)
            End If
            Exit Sub
        End If

        CtrlWk.AllRight = dr1.GetBoolean(0)
        CtrlWk.RightMethod = dr1.GetBoolean(1)
        CtrlWk.NRight = dr1.GetBoolean(2)
        CtrlWk.IndRight = dr1.GetBoolean(3)
        CtrlWk.MailNotice = dr1.GetBoolean(4)
        CtrlWk.SelfEntry = dr1.GetBoolean(5)

        CtrlWk.LogLoginout = dr1.GetBoolean(6)
        CtrlWk.LogPWDChange = dr1.GetBoolean(7)
        CtrlWk.LogQAChange = dr1.GetBoolean(8)
        CtrlWk.LogDAddrChange = dr1.GetBoolean(9)
        CtrlWk.LogRAddrChange = dr1.GetBoolean(10)
        CtrlWk.LogRoleChange = dr1.GetBoolean(11)
        CtrlWk.LogOtherProfileChange = dr1.GetBoolean(12)
        CtrlWk.LogSend = dr1.GetBoolean(13)
        CtrlWk.LogSendConfirm = dr1.GetBoolean(14)
        CtrlWk.LogResultSave = dr1.GetBoolean(15)
        CtrlWk.LogAttachResultSave = dr1.GetBoolean(16)
        CtrlWk.LogSendCancel = dr1.GetBoolean(17)
        CtrlWk.LogRead = dr1.GetBoolean(18)
        CtrlWk.LogAttachSave = dr1.GetBoolean(19)
        CtrlWk.LogResAttachSave = dr1.GetBoolean(20)
        CtrlWk.LogResponse = dr1.GetBoolean(21)
        CtrlWk.LogAttachResponse = dr1.GetBoolean(22)
        CtrlWk.LogTimerDelete = dr1.GetBoolean(23)
        CtrlWk.LogTimerDelDataDelete = dr1.GetBoolean(24)

        CtrlWk.TimeLimit = dr1.GetInt32(25)
        CtrlWk.LogTimeLimit = dr1.GetInt32(26)
        CtrlWk.TimerOperationTime = dr1.GetInt32(27)
        CtrlWk.TimerOperationDay = dr1.GetInt32(28)
        CtrlWk.TimerOperationRetry = dr1.GetInt32(29)
        CtrlWk.ExpireDateDisp = dr1.GetBoolean(30)
        CtrlWk.DispControl = dr1.GetBoolean(31)
        CtrlWk.LoginControl = dr1.GetBoolean(32)
        CtrlWk.ModeStatue = dr1.GetBoolean(33)
        CtrlWk.EvalVersion = dr1.GetBoolean(34)
        CtrlWk.EvalCount = dr1.GetInt32(35)
        ' Text columns may be NULL and become empty strings. The Boolean and integer columns in
        ' between are read without a NULL check and throw on NULL.
        If Not dr1.IsDBNull(36) Then
            CtrlWk.LisenseInfo1 = dr1.GetString(36)
        Else
            CtrlWk.LisenseInfo1 = ""
        End If
        If Not dr1.IsDBNull(37) Then
            CtrlWk.SuperPWD = dr1.GetString(37)
        Else
            CtrlWk.SuperPWD = ""
        End If
        CtrlWk.LoginTimeLimit = dr1.GetInt32(38)
        If Not dr1.IsDBNull(39) Then
            CtrlWk.LisenseInfo2 = dr1.GetString(39)
        Else
            CtrlWk.LisenseInfo2 = ""
        End If
        CtrlWk.NoActionTimeOut = dr1.GetInt32(40)
        CtrlWk.UserInfoRole = dr1.GetBoolean(41)
        CtrlWk.UserInfoDOB = dr1.GetBoolean(42)
        CtrlWk.UserInfoAddr = dr1.GetBoolean(43)
        CtrlWk.UserInfoTelNo = dr1.GetBoolean(44)
        CtrlWk.UserInfoDAddr = dr1.GetBoolean(45)
        CtrlWk.UserInfoRAddr = dr1.GetBoolean(46)
        CtrlWk.UserInfoQuestion = dr1.GetBoolean(47)
        CtrlWk.UserInfoAnswer = dr1.GetBoolean(48)
        CtrlWk.UserInfoFree = dr1.GetBoolean(49)
        If Not dr1.IsDBNull(50) Then
            CtrlWk.LisenseInfo3 = dr1.GetString(50)
        Else
            CtrlWk.LisenseInfo3 = ""
        End If
        If Not dr1.IsDBNull(51) Then
            CtrlWk.SMTPServer = dr1.GetString(51)
        Else
            CtrlWk.SMTPServer = ""
        End If
        If Not dr1.IsDBNull(52) Then
            CtrlWk.SenderAddr = dr1.GetString(52)
        Else
            CtrlWk.SenderAddr = ""
        End If
        If Not dr1.IsDBNull(53) Then
            CtrlWk.Reserve1 = dr1.GetString(53)
        Else
            CtrlWk.Reserve1 = ""
        End If
        If Not dr1.IsDBNull(54) Then
            CtrlWk.Reserve2 = dr1.GetString(54)
        Else
            CtrlWk.Reserve2 = ""
        End If
        If Not dr1.IsDBNull(55) Then
            CtrlWk.Other1 = dr1.GetString(55)
        Else
            CtrlWk.Other1 = ""
        End If
        CtrlWk.Other2 = dr1.GetBoolean(56)
        CtrlWk.Other3 = dr1.GetInt32(57)
        If Not dr1.IsDBNull(58) Then
            CtrlWk.RegName = dr1.GetString(58)
        Else
            CtrlWk.RegName = ""
        End If
        CtrlWk.NoAuthSectDisp = dr1.GetBoolean(59)
        CtrlWk.Reserve3 = dr1.GetInt32(60)
        CtrlWk.Reserve4 = dr1.GetBoolean(61)
        If Not dr1.IsDBNull(62) Then
            CtrlWk.Reserve5 = dr1.GetString(62)
        Else
            CtrlWk.Reserve5 = ""
        End If
        ' The close, and its 2007 code, happen only when the caller asked for it with Sw True.
        If Sw = True Then
            WkBoolean = DBClose(Cn)
            If WkBoolean = False Then
                RCode = "2007"
                Exit Sub
            End If
        End If

        RCode = ""

    End Sub

    ''' <summary>
    ''' Closes a connection that ControlRead left open when called with Sw False, and maps a close
    ''' failure to 2007.
    ''' </summary>
    Sub ControlInfoClose(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef Rcode As String)
        Dim WkBoolean As Boolean

        WkBoolean = DBClose(Cn)
        If WkBoolean = False Then
            Rcode = "2007"
            Exit Sub
        End If
        Rcode = ""
    End Sub

    ''' <summary>
    ''' Fetches one user by UID from database 2 into UserInfoWk. Rcode "" means the user was found
    ''' and the connection closed. "0" means zero or several matches, and in that case the
    ''' connection is still open on return. Codes 2010 to 2013 are the open, count, read and close
    ''' failures.
    ''' </summary>
    Sub SelfUserInfoGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal UID As String, ByRef UserInfoWk As UserInfo_STR, ByRef Rcode As String)
        Dim WkBoolean As Boolean

        If DBOpen(cn, "VelvoMex2") = False Then
            Rcode = "2010"
            Exit Sub
        End If
        Dim Wcnt As Integer
        ' The UID passes through SqlText, which doubles single quotes; for example, ab'c is
        ' matched as 'ab''c'.
        If RecordCountGet(cn, cmd, dr, "VelvoMex2", "UserInfo", "UID= '" & SqlText(UID) & "'", Wcnt) = False Then
            Rcode = "2011"
            WkBoolean = DBClose(cn)
            Exit Sub
        End If
        If Wcnt = 1 Then
            Wcnt = 0
            If RecordGet(cn, cmd, dr, "VelvoMex2", "UserInfo", "UID= '" & SqlText(UID) & "'", Wcnt) = False Then
                Rcode = "2012"
                WkBoolean = DBClose(cn)
                Exit Sub
            End If
            UserInfoRead(dr, UserInfoWk)
            If DBClose(cn) = False Then
                Rcode = "2013"
                Exit Sub
            End If
            Rcode = ""

        Else
            Rcode = "0"      ' データが存在しない形で正常終了
        End If


    End Sub
    ''' <summary>
    ''' Maps UserInfo columns 0 to 23 by ordinal, in UserInfo_STR order. Columns 0, 5, 7, 13, 14,
    ''' 15, 21 and 22 are dates, Booleans or integers and are read without a NULL check. Every text
    ''' column turns NULL into an empty string.
    ''' </summary>
    Sub UserInfoRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UIF As UserInfo_STR)
        UIF.EntryDate = dr.GetDateTime(0)               ' EntryDate
        If Not dr.IsDBNull(1) Then
            UIF.UID = dr.GetString(1)
        Else
            UIF.UID = ""
        End If                          ' UID
        If Not dr.IsDBNull(2) Then
            UIF.PWD = dr.GetString(2)
        Else
            UIF.PWD = ""
        End If                          ' PWD
        If Not dr.IsDBNull(3) Then
            UIF.Name = dr.GetString(3)
        Else
            UIF.Name = ""
        End If                         ' Name
        If Not dr.IsDBNull(4) Then
            UIF.Role = dr.GetString(4)
        Else
            UIF.Role = ""
        End If                         ' Role
        UIF.Kind = dr.GetBoolean(5)                    ' Kind
        If Not dr.IsDBNull(6) Then
            UIF.SCode = dr.GetString(6)
        Else
            UIF.SCode = ""
        End If                         ' SCode
        UIF.DOB = dr.GetInt32(7)                        ' DOB
        If Not dr.IsDBNull(8) Then
            UIF.Addr = dr.GetString(8)
        Else
            UIF.Addr = ""
        End If                         ' Addr
        If Not dr.IsDBNull(9) Then
            UIF.TelNo = dr.GetString(9)
        Else
            UIF.TelNo = ""
        End If                         ' TelNo
        If Not dr.IsDBNull(10) Then
            UIF.Free = dr.GetString(10)
        Else
            UIF.Free = ""
        End If                         ' Free
        If Not dr.IsDBNull(11) Then
            UIF.DAddr = dr.GetString(11)
        Else
            UIF.DAddr = ""
        End If                         ' DAddr
        If Not dr.IsDBNull(12) Then
            UIF.RAddr = dr.GetString(12)
        Else
            UIF.RAddr = ""
        End If                         ' RAddr
        UIF.CloseMark = dr.GetBoolean(13)              ' CloseMark
        UIF.Closedate = dr.GetDateTime(14)              ' CloseDate
        UIF.Question = dr.GetInt32(15)
        If Not dr.IsDBNull(16) Then
            UIF.Answer = dr.GetString(16)
        Else
            UIF.Answer = ""
        End If
        If Not dr.IsDBNull(17) Then
            UIF.NRightFName = dr.GetString(17)
        Else
            UIF.NRightFName = ""
        End If
        If Not dr.IsDBNull(18) Then
            UIF.NRightColCode = dr.GetString(18)
        Else
            UIF.NRightColCode = ""
        End If

        If Not dr.IsDBNull(19) Then
            UIF.IRightFName = dr.GetString(19)
        Else
            UIF.IRightFName = ""
        End If
        If Not dr.IsDBNull(20) Then
            UIF.IRightColCode = dr.GetString(20)
        Else
            UIF.IRightColCode = ""
        End If
        UIF.Reserve1 = dr.GetInt32(21)
        UIF.Reserve2 = dr.GetBoolean(22)
        If Not dr.IsDBNull(23) Then
            UIF.Reserve3 = dr.GetString(23)
        Else
            UIF.Reserve3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Works like SelfUserInfoGet, with three differences: it leaves the connection open after a
    ''' successful read, it writes into the page field UserInfo rather than UserInfoWk, and it
    ''' places UID into the filter as given.
    ''' </summary>
    Sub SelfUserInfoGetNoClose(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal UID As String, ByRef UserInfoWk As UserInfo_STR, ByRef Rcode As String)
        Dim WkBoolean As Boolean

        If DBOpen(cn, "VelvoMex2") = False Then
            Rcode = "2010"
            Exit Sub
        End If
        Dim Wcnt As Integer
        If RecordCountGet(cn, cmd, dr, "VelvoMex2", "UserInfo", "UID= '" & UID & "'", Wcnt) = False Then
            Rcode = "2011"
            WkBoolean = DBClose(cn)
            Exit Sub
        End If
        If Wcnt = 1 Then
            Wcnt = 0
            If RecordGet(cn, cmd, dr, "VelvoMex2", "UserInfo", "UID= '" & UID & "'", Wcnt) = False Then
                Rcode = "2012"
                WkBoolean = DBClose(cn)
                Exit Sub
            End If
            UserInfoRead(dr, UserInfo)
            Rcode = ""

        Else
            Rcode = "0"      ' データが存在しない形で正常終了
        End If


    End Sub


    ''' <summary>
    ''' Closes a connection left open by SelfUserInfoGetNoClose, and maps a close failure to 2013.
    ''' </summary>
    Sub UserInfoClose(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef Rcode As String)
        Dim WkBoolean As Boolean

        WkBoolean = DBClose(Cn)
        If WkBoolean = False Then
            Rcode = "2013"
            Exit Sub
        End If
        Rcode = ""
    End Sub
    ''' <summary>
    ''' Inserts UserInfoWk as a new UserInfo row on a connection the caller has already opened, and
    ''' leaves that connection open. The two helpers below build the column list and the values in
    ''' matching order, and a failed insert returns 2039.
    ''' </summary>
    Sub UserInfoWriteNoClose(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UserInfoWk As UserInfo_STR, ByRef Rcode As String)
        Dim Fields As String
        Dim Values As String

        Fields = ""
        UserInfoFields(Fields)
        Values = ""
        UserinfoValues(Values, UserInfoWk)
        If RecordInsert(cn, cmd, dr, "VelvoMex2", "UserInfo", Fields, Values) = False Then
            Rcode = "2039"
            Exit Sub
        End If
        Rcode = ""
    End Sub
    ''' <summary>
    ''' The column list must stay in the same order as the 24 values that UserinfoValues emits.
    ''' </summary>
    Sub UserInfoFields(ByRef Fields As String)
        Fields = "EntryDate, UID, PWD, Name, Role, Kind, SCode, DOB, Addr, TelNo, "
        Fields = Fields & "Free, DAddr, RAddr, CloseMark, CloseDate, Question, Answer, "
        Fields = Fields & "NRightFName, NRightColCode, IRightFName, IRightColCode, Reserve1, Reserve2, Reserve3"
    End Sub
    ''' <summary>
    ''' Builds the VALUES list. Dates go through Format inside quotes, numbers through Format
    ''' without quotes, Booleans become TRUE or FALSE literals, and empty strings become NULL. For
    ''' example, UID "u1" with an empty PWD starts as a quoted date, then 'u1', then NULL. Most text
    ''' fields go through SqlText, but the four rights fields and Reserve3 are inserted as given.
    ''' </summary>
    Sub UserinfoValues(ByRef Values As String, ByRef UserInfoWk As UserInfo_STR)

        Values = ""
        ' Format with no format string produces the current culture's general date text, which the
        ' database then parses from the quoted literal.
        Values = Values & "'" & Format(UserInfoWk.EntryDate) & "', "                  ' EntryDate
        If UserInfoWk.UID <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.UID) & "', "                            ' UID
        Else
            Values = Values & "NULL, "                                                ' UID
        End If
        If UserInfoWk.PWD <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.PWD) & "', "                            ' PWD
        Else
            Values = Values & "NULL, "                                               ' PWD
        End If
        If UserInfoWk.Name <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.Name) & "', "                           ' Name
        Else
            Values = Values & "NULL, "                                                ' Name
        End If
        If UserInfoWk.Role <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.Role) & "', "                           ' Role
        Else
            Values = Values & "NULL, "                                               ' Role
        End If
        If UserInfoWk.Kind = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If UserInfoWk.SCode <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.SCode) & "', "                          ' SCode
        Else
            Values = Values & "NULL, "                                                ' SCode
        End If
        Values = Values & Format(UserInfoWk.DOB) & ", "                               ' DOB
        If UserInfoWk.Addr <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.Addr) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfoWk.TelNo <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.TelNo) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfoWk.Free <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.Free) & "', "                           ' Free
        Else
            Values = Values & "NULL, "                                                ' Free
        End If
        If UserInfoWk.DAddr <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.DAddr) & "', "                          ' DAddr
        Else
            Values = Values & "NULL, "                                                ' DAddr
        End If
        If UserInfoWk.RAddr <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.RAddr) & "', "                          ' RAddr
        Else
            Values = Values & "NULL, "                                                ' RAddr
        End If
        If UserInfoWk.CloseMark = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        Values = Values & "'" & Format(UserInfoWk.Closedate) & "', "                  ' CloseDate
        Values = Values & Format(UserInfoWk.Question) & ", "
        If UserInfoWk.Answer <> "" Then
            Values = Values & "'" & SqlText(UserInfoWk.Answer) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfoWk.NRightFName <> "" Then
            Values = Values & "'" & UserInfoWk.NRightFName & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfoWk.NRightColCode <> "" Then
            Values = Values & "'" & UserInfoWk.NRightColCode & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfoWk.IRightFName <> "" Then
            Values = Values & "'" & UserInfoWk.IRightFName & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfoWk.IRightColCode <> "" Then
            Values = Values & "'" & UserInfoWk.IRightColCode & "', "
        Else
            Values = Values & "NULL, "
        End If
        Values = Values & Format(UserInfoWk.Reserve1) & ", "
        If UserInfoWk.Reserve2 = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If UserInfoWk.Reserve3 <> "" Then
            Values = Values & "'" & UserInfoWk.Reserve3 & "'"
        Else
            Values = Values & "NULL"
        End If

    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example,
    ''' ab'c becomes ab''c. No other character is changed.
    ''' </summary>
    Private Function SqlText(ByVal Text As String) As String
        Return Replace(Text, "'", "''")
    End Function

    ''' <summary>
    ''' Rewrites every column of the UserInfo row matched by UID with values from UserInfoWk,
    ''' opening and closing database 2 itself. Codes: 2010 open, 2027 update, 2013 close. The number
    ''' of affected rows is not checked, so an update that matches no row still ends with "".
    ''' </summary>
    Sub UserInfoUpdate(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal UID As String, ByRef UserInfoWk As UserInfo_STR, ByRef Rcode As String)

        Dim Where As String
        Dim SetValues As String
        Dim Values As String
        Dim WkBoolean As Boolean

        SetValues = ""
        Values = ""
        ' The filter uses the UID argument, so a user can be renamed by passing the old UID here
        ' and the new one in UserInfoWk.UID.
        Where = "UID = '" & UID & "'"
        If DBOpen(cn, "VelvoMex2") = False Then
            Rcode = "2010"
            Exit Sub
        End If
        UserInfoSetValues(UserInfoWk, SetValues)
        ' Because Where is not empty, RecordUpdate takes its UPDATE path, and the empty Values
        ' string plays no part.
        WkBoolean = RecordUpdate(cn, cmd, dr, "VelvoMex2", "UserInfo", Where, SetValues, Values)
        If WkBoolean = False Then
            WkBoolean = DBClose(cn)
            Rcode = "2027"
            Exit Sub
        End If
        WkBoolean = DBClose(cn)
        If WkBoolean = False Then
            Rcode = "2013"
            Exit Sub
        End If
        Rcode = ""

    End Sub

    ''' <summary>
    ''' Same conversions as UserinfoValues, written as column = value pairs for an UPDATE SET
    ''' clause. UI is passed by value, so the caller's record is not touched.
    ''' </summary>
    Sub UserInfoSetValues(ByVal UI As UserInfo_STR, ByRef Values As String)

        Values = ""
        Values = Values & "EntryDate = '" & Format(UI.EntryDate) & "', "                  ' EntryDate
        If UI.UID <> "" Then
            Values = Values & "UID = '" & SqlText(UI.UID) & "', "                            ' UID
        Else
            Values = Values & "UID = NULL, "                                                ' UID
        End If
        If UI.PWD <> "" Then
            Values = Values & "PWD = '" & SqlText(UI.PWD) & "', "                            ' PWD
        Else
            Values = Values & "PWD = NULL, "                                               ' PWD
        End If
        If UI.Name <> "" Then
            Values = Values & "Name = '" & SqlText(UI.Name) & "', "                           ' Name
        Else
            Values = Values & "Name = NULL, "                                                ' Name
        End If
        If UI.Role <> "" Then
            Values = Values & "Role = '" & SqlText(UI.Role) & "', "                           ' Role
        Else
            Values = Values & "Role = NULL, "                                               ' Role
        End If
        If UI.Kind = True Then
            Values = Values & "Kind = TRUE, "
        Else
            Values = Values & "Kind = FALSE, "
        End If
        If UI.SCode <> "" Then
            Values = Values & "SCode = '" & SqlText(UI.SCode) & "', "                          ' SCode
        Else
            Values = Values & "SCode = NULL, "                                                ' SCode
        End If
        Values = Values & "DOB = " & Format(UI.DOB) & ", "                               ' DOB
        If UI.Addr <> "" Then
            Values = Values & "Addr = '" & SqlText(UI.Addr) & "', "
        Else
            Values = Values & "Addr = NULL, "
        End If
        If UI.TelNo <> "" Then
            Values = Values & "TelNo = '" & SqlText(UI.TelNo) & "', "
        Else
            Values = Values & "TelNo = NULL, "
        End If
        If UI.Free <> "" Then
            Values = Values & "Free = '" & SqlText(UI.Free) & "', "                           ' Free
        Else
            Values = Values & "Free = NULL, "                                                ' Free
        End If
        If UI.DAddr <> "" Then
            Values = Values & "DAddr = '" & SqlText(UI.DAddr) & "', "                          ' DAddr
        Else
            Values = Values & "DAddr = NULL, "                                                ' DAddr
        End If
        If UI.RAddr <> "" Then
            Values = Values & "RAddr = '" & SqlText(UI.RAddr) & "', "                          ' RAddr
        Else
            Values = Values & "RAddr = NULL, "                                                ' RAddr
        End If
        If UI.CloseMark = True Then
            Values = Values & "CloseMark = TRUE, "
        Else
            Values = Values & "CloseMark = FALSE, "
        End If
        Values = Values & "Closedate = '" & Format(UI.Closedate) & "', "                  ' CloseDate
        Values = Values & "Question = " & Format(UI.Question) & ", "
        If UI.Answer <> "" Then
            Values = Values & "Answer = '" & SqlText(UI.Answer) & "', "
        Else
            Values = Values & "Answer = NULL, "
        End If
        If UI.NRightFName <> "" Then
            Values = Values & "NRightFName = '" & UI.NRightFName & "', "
        Else
            Values = Values & "NRightFName = NULL, "
        End If
        If UI.NRightColCode <> "" Then
            Values = Values & "NRightColCode = '" & UI.NRightColCode & "', "
        Else
            Values = Values & "NRightColCode = NULL, "
        End If
        If UI.IRightFName <> "" Then
            Values = Values & "IRightFName = '" & UI.IRightFName & "', "
        Else
            Values = Values & "IRightFName = NULL, "
        End If
        If UI.IRightColCode <> "" Then
            Values = Values & "IRightColCode = '" & UI.IRightColCode & "', "
        Else
            Values = Values & "IRightColCode = NULL, "
        End If
        Values = Values & "Reserve1 = " & Format(UI.Reserve1) & ", "
        If UI.Reserve2 = True Then
            Values = Values & "Reserve2 = TRUE, "
        Else
            Values = Values & "Reserve2 = FALSE, "
        End If
        If UI.Reserve3 <> "" Then
            Values = Values & "Reserve3 = '" & UI.Reserve3 & "'"
        Else
            Values = Values & "Reserve3 = NULL"
        End If

    End Sub

    ''' <summary>
    ''' Counts all UserInfo rows in database 2. The count is valid in UserCount only when the
    ''' function returns True.
    ''' </summary>
    Function UserCountGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UserCount As Integer, ByRef Rcode As String) As Boolean
        Dim WkBoolean As Boolean

        UserCountGet = False
        If DBOpen(cn, "VelvoMex2") = False Then
            Rcode = "2010"
            Exit Function
        End If
        If RecordCountGet(cn, cmd, dr, "VelvoMex2", "UserInfo", "", UserCount) = False Then
            Rcode = "2011"
            WkBoolean = DBClose(cn)
            Exit Function
        End If
        If DBClose(cn) = False Then
            Rcode = "2013"
            Exit Function
        End If
        Rcode = ""
        UserCountGet = True
    End Function

    ''' <summary>
    ''' Gregorian leap-year rule using integer division: Year \ 4 * 4 equals Year only for multiples
    ''' of 4. For 2023 the remainder is 3, so it is not a leap year. For 2024 the remainder by 4 is
    ''' 0 and by 100 is 24, so it is. For 1900 the remainder by 400 is 300, so it is not. For 2000
    ''' all three remainders are 0, so it is.
    ''' </summary>
    Function LeapYearCheck(ByVal Year As Integer) As Boolean
        Dim wYear As Integer
        Dim Wmod As Integer
        Dim Wint As Integer

        LeapYearCheck = False
        ' Any remainder by 4 means a common year.
        Wint = Year \ 4 * 4
        Wmod = Year - Wint
        If Wmod <> 0 Then
            Exit Function
        End If
        ' A multiple of 4 that is not a multiple of 100 is a leap year.
        Wint = Year \ 100 * 100
        Wmod = Year - Wint
        If Wmod <> 0 Then
            LeapYearCheck = True
            Exit Function
        End If
        ' A multiple of 100 is a leap year only if it is also a multiple of 400.
        Wint = Year \ 400 * 400
        Wmod = Year - Wint
        If Wmod <> 0 Then
            Exit Function
        End If
        LeapYearCheck = True
    End Function

    ''' <summary>
    ''' Loads the messages sent by UID from database 3 into DataInfoTBL, indexed from 1, and sets
    ''' DataInfoCount. DelDataTreat 0 keeps rows not marked deleted, 1 keeps only deleted rows, and
    ''' any other value keeps all rows. RecCount ends as the number of rows read. Codes: 3001 to
    ''' 3004.
    ''' </summary>
    Sub SendDataInfoTBLAllGet(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DelDataTreat As Integer, ByVal UID As String, ByRef RecCount As Integer, ByRef RCode As String)

        Dim Where As String
        Dim Wcnt As Integer
        Dim WkBoolean As Boolean

        Where = "UID = '" & UID & "'"
        If DelDataTreat = 0 Then
            ' For UID u1 and DelDataTreat 0, the filter reads UID = 'u1'AND DelMark = False.
            Where = Where & "AND DelMark = False"
        Else
            If DelDataTreat = 1 Then
                Where = Where & "AND DelMark = True"
            End If
        End If

        If DBOpen(Cn, "VelvoMex3") = False Then
            RCode = "3001"
            Exit Sub
        End If
        If RecordCountGet(Cn, cmd, dr, "VelvoMex3", "DataInfo", Where, RecCount) = False Then
            RCode = "3002"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        DataInfoCount = RecCount
        If DataInfoCount > 0 Then
            ' Reallocated without Preserve, so any previous table contents are discarded.
            ReDim DataInfoTBL(DataInfoCount)
            RecCount = 0
            For Wcnt = 1 To DataInfoCount
                If RecordGet(Cn, cmd, dr, "VelvoMex3", "DataInfo", Where, RecCount) = False Then
                    RCode = "3003"
                    WkBoolean = DBClose(Cn)
                    Exit Sub
                End If
                DataInfoRead(dr, DataInfoTBL(Wcnt))
            Next Wcnt
        End If

        If DBClose(Cn) = False Then
            RCode = "3004"
            Exit Sub
        End If
        RCode = ""

    End Sub

    ''' <summary>
    ''' Maps DataInfo columns 0 to 18. Dates, numbers and flags are read without a NULL check.
    ''' DelCheck and Warn are cleared because they are screen-only fields.
    ''' </summary>
    Sub DataInfoRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef DI As DataInfo_STR)
        DI.DataNo = dr.GetInt32(0)
        If Not dr.IsDBNull(1) Then
            DI.Subject = dr.GetString(1)
        Else
            DI.Subject = ""
        End If
        If Not dr.IsDBNull(2) Then
            DI.UID = dr.GetString(2)
        Else
            DI.UID = ""
        End If
        If Not dr.IsDBNull(3) Then
            DI.Name = dr.GetString(3)
        Else
            DI.Name = ""
        End If
        If Not dr.IsDBNull(4) Then
            DI.SenderName = dr.GetString(4)
        Else
            DI.SenderName = ""
        End If
        DI.SendingDate = dr.GetDateTime(5)
        If Not dr.IsDBNull(6) Then
            DI.Message = dr.GetString(6)
        Else
            DI.Message = ""
        End If
        DI.SRead = dr.GetDateTime(7)
        DI.ERead = dr.GetDateTime(8)
        DI.WarningDate = dr.GetDateTime(9)
        DI.ResponseFlag = dr.GetInt32(10)
        DI.AttachCount = dr.GetInt32(11)
        DI.RAttachCount = dr.GetInt32(12)
        DI.DelMark = dr.GetBoolean(13)
        DI.InfiniteRead = dr.GetBoolean(14)
        If Not dr.IsDBNull(15) Then
            DI.Key = dr.GetString(15)
        Else
            DI.Key = ""
        End If
        DI.NonSave = dr.GetBoolean(16)
        DI.MailResRequest = dr.GetBoolean(17)
        DI.MailNotice = dr.GetBoolean(18)
        DI.DelCheck = ""
        DI.Warn = ""
    End Sub

    ''' <summary>
    ''' Builds the inbox for UID in five steps. It reads the user's AddresseeInfo rows, then fetches
    ''' the live DataInfo row for each one. It merges in the read mark, the address number and the
    ''' section code. It adds the user's reply when the message is read and a reply is requested.
    ''' Finally it keeps or drops the entry by the expiry rules. Kept entries go to ReadDataInfoTBL
    ''' from index 1, and RecCount returns how many.
    ''' </summary>
    Sub ReceiveDataInfoTBLAllGet(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal ExpireDataTreat As Boolean, ByVal ReadDataTreat As Boolean, ByVal UID As String, ByRef RecCount As Integer, ByRef RCode As String)

        Dim AddrCount As Integer                  ' 宛先のRecord数
        Dim DataCount As Integer
        Dim WPointer As Integer
        Dim WDataNo As Integer
        Dim Where As String
        Dim Wcnt As Integer
        Dim AddrRcnt As Integer
        Dim DataRCnt As Integer
        Dim WkBoolean As Boolean

        AddrCount = 0                      ' Pick Up宛先数
        RCode = ""
        ' Fills AddresseeInfoTBLReceive and closes its own connection, so Cn is free to open
        ' database 3 below.
        AddresseeInfoGetByUID(Cn, cmd, dr, UID, AddrCount, RCode)
        If RCode <> "" Then
            Exit Sub
        End If

        ' With no addressee rows, RecCount is 0, database 3 is never opened, and RCode keeps the
        ' "" from AddresseeInfoGetByUID.
        RecCount = AddrCount                    ' インデックスの作成
        If RecCount > 0 Then
            If DBOpen(Cn, "VelvoMex3") = False Then  ' データインフォメーションファイルオープン
                RCode = "3001"
                Exit Sub
            End If
            ' データインフォメーションファイル(伝達情報本体)読み込み
            AddrCount = RecCount
            RecCount = 0
            ' Each DataNo is counted and read with its own query. Passing DataRCnt 0 makes
            ' RecordGet open a fresh reader for each one.
            For Wcnt = 1 To AddrCount
                Where = "DataNo = " & AddresseeInfoTBLReceive(Wcnt).DataNo.ToString
                Where = Where & " AND DelMark = False"
                If RecordCountGet(Cn, cmd, dr, "VelvoMex3", "DataInfo", Where, DataCount) = False Then
                    RCode = "3002"
                    WkBoolean = DBClose(Cn)
                    Exit Sub
                End If
                ' A DataNo that is marked deleted or no longer exists counts as 0 and is skipped
                ' without any error.
                If DataCount = 1 Then
                    DataRCnt = 0
                    If RecordGet(Cn, cmd, dr, "VelvoMex3", "DataInfo", Where, DataRCnt) = False Then
                        RCode = "3003"
                        WkBoolean = DBClose(Cn)
                        Exit Sub
                    End If
                    ReadDataInfoRead(dr, ReadDataInfoPickUp)
                    ReadDataInfoPickUp.ReadMark = AddresseeInfoTBLReceive(Wcnt).ReadMark
                    ReadDataInfoPickUp.AddrNo = AddresseeInfoTBLReceive(Wcnt).AddrNo
                    ReadDataInfoPickUp.Scode = AddresseeInfoTBLReceive(Wcnt).SCode
                    ' The reply lookup runs only for entries already read whose message has a
                    ' nonzero ResponseFlag. It uses the cn2 triple because Cn is holding database
                    ' 3 open.
                    If AddresseeInfoTBLReceive(Wcnt).ReadMark = True And ReadDataInfoPickUp.ResponseFlag <> 0 Then      ' 返信情報作成
                        AddrRcnt = 0
                        ResponseInfoGetByDataNoAndUID(cn2, cmd2, dr2, ReadDataInfoPickUp.DataNo, UID, AddrRcnt, RCode)  ' 返信Sequence
                        If RCode <> "" Then
                            WkBoolean = DBClose(Cn)
                            Exit Sub
                        End If
                        If AddrRcnt > 0 Then
                            ReadDataInfoPickUp.Response = True
                            ReadDataInfoPickUp.ResponseDate = ResponseInfoWk.ResponseDate
                            ReadDataInfoPickUp.ResponseNo = ResponseInfoWk.ResponseNo
                            ReadDataInfoPickUp.ResponseMessage = ResponseInfoWk.ResponseMessage
                        End If
                    End If

                    ' With ExpireDataTreat False, an entry is kept only if its ERead date is today
                    ' or later, or it is marked InfiniteRead. For example, ERead yesterday with
                    ' InfiniteRead False is dropped even when it is unread.
                    If ExpireDataTreat = False Then
                        If ReadDataInfoPickUp.ERead.Date >= DateTime.Now.Date Or ReadDataInfoPickUp.InfiniteRead = True Then
                            RecCount = RecCount + 1
                            ' The first kept entry reallocates the table without Preserve,
                            ' discarding anything left from an earlier call. Each later entry
                            ' grows it by one slot.
                            If RecCount = 1 Then
                                ReDim ReadDataInfoTBL(RecCount)
                            Else
                                ReDim Preserve ReadDataInfoTBL(RecCount)
                            End If
                            ReadDataInfoTBL(RecCount) = ReadDataInfoPickUp
                        End If
                    Else
                        ' With ExpireDataTreat True, ReadDataTreat True keeps every entry.
                        ' Otherwise an expired entry is kept only while it is still unread.
                        If ReadDataTreat = True Then          ' 期限切れ以降も表示する場合
                            RecCount = RecCount + 1
                            If RecCount = 1 Then
                                ReDim ReadDataInfoTBL(RecCount)
                            Else
                                ReDim Preserve ReadDataInfoTBL(RecCount)
                            End If
                            ReadDataInfoTBL(RecCount) = ReadDataInfoPickUp
                        ElseIf ReadDataInfoPickUp.ERead.Date >= DateTime.Now.Date Or ReadDataInfoPickUp.InfiniteRead = True Or ReadDataInfoPickUp.ReadMark = False Then      ' 期限切れで、かつ未だ読んでいないデータと期限がまだのデータを表示
                            RecCount = RecCount + 1
                            If RecCount = 1 Then
                                ReDim ReadDataInfoTBL(RecCount)
                            Else
                                ReDim Preserve ReadDataInfoTBL(RecCount)
                            End If
                            ReadDataInfoTBL(RecCount) = ReadDataInfoPickUp
                        End If
                    End If
                End If
            Next Wcnt
            ' データインフォメーションファイルクローズ
            If DBClose(Cn) = False Then
                RCode = "3004"
            Else
                RCode = ""
            End If
        End If
        ' The receive table is released whenever this point is reached, including the empty-inbox
        ' case. The early returns on errors leave it populated.
        ReDim AddresseeInfoTBLReceive(1)
        AddresseeInfoTBLReceive = Nothing
        Exit Sub

    End Sub

    ''' <summary>
    ''' Same column mapping as DataInfoRead, then the merged fields are set to "not yet known":
    ''' AddrNo and ResponseNo to -1, ReadMark and Response to False, ResponseDate to now and
    ''' ResponseMessage to empty. Scode is not reset here, and the caller sets it right after.
    ''' </summary>
    Sub ReadDataInfoRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef DI As ReadDataInfo_STR)
        DI.DataNo = dr.GetInt32(0)
        If Not dr.IsDBNull(1) Then
            DI.Subject = dr.GetString(1)
        Else
            DI.Subject = ""
        End If
        If Not dr.IsDBNull(2) Then
            DI.UID = dr.GetString(2)
        Else
            DI.UID = ""
        End If
        If Not dr.IsDBNull(3) Then
            DI.Name = dr.GetString(3)
        Else
            DI.Name = ""
        End If
        If Not dr.IsDBNull(4) Then
            DI.SenderName = dr.GetString(4)
        Else
            DI.SenderName = ""
        End If
        DI.SendingDate = dr.GetDateTime(5)
        If Not dr.IsDBNull(6) Then
            DI.Message = dr.GetString(6)
        Else
            DI.Message = ""
        End If
        DI.SRead = dr.GetDateTime(7)
        DI.ERead = dr.GetDateTime(8)
        DI.WarningDate = dr.GetDateTime(9)
        DI.ResponseFlag = dr.GetInt32(10)
        DI.AttachCount = dr.GetInt32(11)
        DI.RAttachCount = dr.GetInt32(12)
        DI.DelMark = dr.GetBoolean(13)
        DI.InfiniteRead = dr.GetBoolean(14)
        If Not dr.IsDBNull(15) Then
            DI.Key = dr.GetString(15)
        Else
            DI.Key = ""
        End If
        DI.NonSave = dr.GetBoolean(16)
        DI.MailResRequest = dr.GetBoolean(17)
        DI.MailNotice = dr.GetBoolean(18)
        DI.ReadMark = False
        DI.AddrNo = -1
        DI.Response = False
        DI.ResponseNo = -1
        DI.ResponseDate = Now()
        DI.ResponseMessage = ""
    End Sub

    ''' <summary>
    ''' Loads every AddresseeInfo row for UID from database 4 into AddresseeInfoTBLReceive, indexed
    ''' from 1, and sets AddresseeInfoCountReceive. RecCount ends as the number read. Codes: 3005 to
    ''' 3008.
    ''' </summary>
    Sub AddresseeInfoGetByUID(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal UID As String, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim Wcnt As Integer
        Dim WkBoolean As Boolean

        Where = "UID = '" & UID & "'"
        If DBOpen(Cn, "VelvoMex4") = False Then
            RCode = "3005"
            Exit Sub
        End If
        If RecordCountGet(Cn, cmd, dr, "VelvoMex4", "AddresseeInfo", Where, RecCount) = False Then
            RCode = "3006"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        AddresseeInfoCountReceive = RecCount
        If AddresseeInfoCountReceive > 0 Then
            ReDim AddresseeInfoTBLReceive(AddresseeInfoCountReceive)
            RecCount = 0
            For Wcnt = 1 To AddresseeInfoCountReceive
                If RecordGet(Cn, cmd, dr, "VelvoMex4", "AddresseeInfo", Where, RecCount) = False Then
                    RCode = "3007"
                    WkBoolean = DBClose(Cn)
                    Exit Sub
                End If
                AddresseeInfoRead(dr, AddresseeInfoTBLReceive(Wcnt))
            Next Wcnt
        End If
        If DBClose(Cn) = False Then
            RCode = "3008"
            Exit Sub
        End If
        RCode = ""

    End Sub

    ''' <summary>
    ''' Reads the reply from UID to DataNo into ResponseInfoWk only when exactly one exists, opening
    ''' and closing database 4. After such a read RecCount is 1. Otherwise it holds the raw count
    ''' (0, or more than 1) and ResponseInfoWk keeps its old contents.
    ''' </summary>
    Sub ResponseInfoGetByDataNoAndUID(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DataNo As Integer, ByVal UID As String, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim Wcnt As Integer
        Dim WkBoolean As Boolean

        Where = "DataNo = " & DataNo.ToString
        Where = Where & " AND UID = '" & UID & "'"
        If DBOpen(Cn, "VelvoMex4") = False Then
            RCode = "3009"
            Exit Sub
        End If
        If RecordCountGet(Cn, cmd, dr, "VelvoMex4", "ResponseInfo", Where, RecCount) = False Then
            RCode = "3010"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        If RecCount = 1 Then
            RecCount = 0
            If RecordGet(Cn, cmd, dr, "VelvoMex4", "ResponseInfo", Where, RecCount) = False Then
                RCode = "3011"
                WkBoolean = DBClose(Cn)
                Exit Sub
            End If
            ResponseInfoRead(dr, ResponseInfoWk)
        End If

        If DBClose(Cn) = False Then
            RCode = "3012"
            Exit Sub
        End If
        RCode = ""

    End Sub
    ''' <summary>
    ''' Same lookup on a connection the caller has already opened. It closes Cn only when a query
    ''' fails, and leaves it open otherwise.
    ''' </summary>
    Sub ResponseInfoGetByDataNoAndUIDNoOpen(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DataNo As Integer, ByVal UID As String, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim Wcnt As Integer
        Dim WkBoolean As Boolean

        Where = "DataNo = " & DataNo.ToString
        Where = Where & " AND UID = '" & UID & "'"
        If RecordCountGet(Cn, cmd, dr, "VelvoMex4", "ResponseInfo", Where, RecCount) = False Then
            RCode = "3010"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        If RecCount = 1 Then
            RecCount = 0
            If RecordGet(Cn, cmd, dr, "VelvoMex4", "ResponseInfo", Where, RecCount) = False Then
                RCode = "3011"
                WkBoolean = DBClose(Cn)
                Exit Sub
            End If
            ResponseInfoRead(dr, ResponseInfoWk)
        End If
        RCode = ""

    End Sub

    ''' <summary>
    ''' Inserts one reply row on an open database 4 connection, leaves the connection open and
    ''' reports a failure as 3054.
    ''' </summary>
    Sub ResponseInfoPutNoOpen(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal ResInfoWK As ResponseInfo_STR, ByRef RCode As String)
        Dim Fields As String
        Dim Values As String

        Fields = ""
        ResponseInfoFields(Fields)
        Values = ""
        ResponseinfoValues(Values, ResInfoWK)

        If RecordInsert(Cn, cmd, dr, "VelvoMex4", "ResponseInfo", Fields, Values) = False Then
            RCode = "3054"
            Exit Sub
        End If
        RCode = ""
    End Sub
    ''' <summary>
    ''' ResponseNo is not in the list. The order must match ResponseinfoValues.
    ''' </summary>
    Sub ResponseInfoFields(ByRef Fields As String)
        Fields = "DataNo, UID, Name, ResponseDate, ResponseMessage, ResponseAttachCount, MailRequest_Reserve, ConfirmFlag_Reserve"
    End Sub
    ''' <summary>
    ''' UID is quoted as given, while Name and the message go through SqlText. For example, DataNo
    ''' 12, UID "u1", empty Name, message "ok" and zero attachments yield: 12, 'u1', NULL, a quoted
    ''' date, 'ok', 0, FALSE, FALSE.
    ''' </summary>
    Sub ResponseinfoValues(ByRef Values As String, ByRef ResInfoWk As ResponseInfo_STR)

        Values = ""
        Values = Values & ResInfoWk.DataNo.ToString & ", "
        If ResInfoWk.UID <> "" Then
            Values = Values & "'" & ResInfoWk.UID & "', "
        Else
            Values = Values & "NULL, "
        End If
        If ResInfoWk.Name <> "" Then
            Values = Values & "'" & SqlText(ResInfoWk.Name) & "', "
        Else
            Values = Values & "NULL, "
        End If
        Values = Values & "'" & Format(ResInfoWk.ResponseDate) & "', "
        If ResInfoWk.ResponseMessage <> "" Then
            Values = Values & "'" & SqlText(ResInfoWk.ResponseMessage) & "', "
        Else
            Values = Values & "NULL, "
        End If
        Values = Values & ResInfoWk.ResponseAttachCount.ToString & ", "
        Values = Values & "FALSE, FALSE"

    End Sub
    ''' <summary>
    ''' Inserts one reply attachment row on an open connection. A failure reports 3054, the same
    ''' code as a failed reply insert.
    ''' </summary>
    Sub ResponseAttachFilePutNoOpen(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal ResAttachWK As ResponseAttachFile_STR, ByRef RCode As String)
        Dim Fields As String
        Dim Values As String

        Fields = ""
        ResponseAttachFileFields(Fields)
        Values = ""
        ResponseAttachFileValues(Values, ResAttachWK)

        If RecordInsert(Cn, cmd, dr, "VelvoMex4", "ResponseAttachFile", Fields, Values) = False Then
            RCode = "3054"
            Exit Sub
        End If
        RCode = ""
    End Sub
    Sub ResponseAttachFileFields(ByRef Fields As String)
        Fields = "ResponseNo, FName"
    End Sub
    ''' <summary>
    ''' The file name is quoted as given, and an empty name is stored as NULL.
    ''' </summary>
    Sub ResponseAttachFileValues(ByRef Values As String, ByRef ResAttachWk As ResponseAttachFile_STR)

        Values = ""
        Values = Values & ResAttachWk.ResponseNo.ToString & ", "
        If ResAttachWk.FName <> "" Then
            Values = Values & "'" & ResAttachWk.FName & "'"
        Else
            Values = Values & "NULL"
        End If

    End Sub

    ''' <summary>
    ''' Rewrites all stored columns of the DataInfo row with DataNo from DIWk, opening and closing
    ''' database 3 itself. When the count is not exactly 1, it closes and returns with Rcode still
    ''' "", so a missing row looks the same as success. Codes: 3001, 3002, 3013 and 3004.
    ''' </summary>
    Sub DataInfoUpdate(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DataNo As Integer, ByVal DIWk As DataInfo_STR, ByRef Rcode As String)

        Dim Where As String
        Dim SetValues As String
        Dim Values As String
        Dim WkBoolean As Boolean
        Dim DCnt As Integer

        SetValues = ""
        Values = ""
        Rcode = ""
        Where = "DataNo = " & DataNo.ToString
        ' データインフォメーションファイルオープン
        If DBOpen(cn, "VelvoMex3") = False Then
            Rcode = "3001"
            Exit Sub
        End If
        If RecordCountGet(cn, cmd, dr, "VelvoMex3", "DataInfo", Where, DCnt) = False Then
            Rcode = "3002"
            WkBoolean = DBClose(cn)
            Exit Sub
        End If
        If DCnt <> 1 Then   ' データが見つからなければデータインフォをクローズして終了
            ' データインフォメーションファイルクローズ
            WkBoolean = DBClose(cn)
            Exit Sub
        End If
        DataInfoSetValues(DIWk, SetValues)
        ' データインフォメーション(本体)ファイル更新
        WkBoolean = RecordUpdate(cn, cmd, dr, "VelvoMex3", "DataInfo", Where, SetValues, Values)
        If WkBoolean = False Then
            WkBoolean = DBClose(cn)
            Rcode = "3013"
            Exit Sub
        End If
        ' データインフォメーションファイルクローズ
        WkBoolean = DBClose(cn)
        If WkBoolean = False Then
            Rcode = "3004"
            Exit Sub
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Builds the SET list under the table's column names: WarnningDate, RAtachCount, ReReadK and
    ''' MailRequest hold WarningDate, RAttachCount, Key and MailResRequest. DataNo is not in the
    ''' list, so the row's key never changes.
    ''' </summary>
    Sub DataInfoSetValues(ByVal DI As DataInfo_STR, ByRef Values As String)

        Values = ""
        If DI.Subject <> "" Then
            Values = Values & "Subject = '" & SqlText(DI.Subject) & "', "
        Else
            Values = Values & "Subject = NULL, "
        End If
        If DI.UID <> "" Then
            Values = Values & "UID = '" & DI.UID & "', "
        Else
            Values = Values & "UID = NULL, "
        End If
        If DI.Name <> "" Then
            Values = Values & "Name = '" & SqlText(DI.Name) & "', "
        Else
            Values = Values & "Name = NULL, "
        End If
        If DI.SenderName <> "" Then
            Values = Values & "SenderName = '" & SqlText(DI.SenderName) & "', "
        Else
            Values = Values & "SenderName = NULL, "
        End If
        Values = Values & "SendingDate = '" & Format(DI.SendingDate) & "', "
        If DI.Message <> "" Then
            Values = Values & "Message = '" & SqlText(DI.Message) & "', "
        Else
            Values = Values & "Message = NULL, "
        End If
        Values = Values & "SRead = '" & Format(DI.SRead) & "', "
        Values = Values & "ERead = '" & Format(DI.ERead) & "', "
        Values = Values & "WarnningDate = '" & Format(DI.WarningDate) & "', "
        Values = Values & "ResponseFlag = " & DI.ResponseFlag.ToString & ", "
        Values = Values & "AttachCount = " & DI.AttachCount.ToString & ", "
        Values = Values & "RAtachCount = " & DI.RAttachCount.ToString & ", "
        If DI.DelMark = True Then
            Values = Values & "DelMark = TRUE, "
        Else
            Values = Values & "DelMark = FALSE, "
        End If
        If DI.InfiniteRead = True Then
            Values = Values & "InfiniteRead = TRUE, "
        Else
            Values = Values & "InfiniteRead = FALSE, "
        End If
        If DI.Key <> "" Then
            Values = Values & "ReReadK = '" & DI.Key & "', "
        Else
            Values = Values & "ReReadK = NULL, "
        End If
        If DI.NonSave = True Then
            Values = Values & "NonSave = TRUE, "
        Else
            Values = Values & "NonSave = FALSE, "
        End If
        If DI.MailResRequest = True Then
            Values = Values & "MailRequest = TRUE, "
        Else
            Values = Values & "MailRequest = FALSE, "
        End If
        If DI.MailNotice = True Then
            Values = Values & "MailNotice = TRUE"
        Else
            Values = Values & "MailNotice = FALSE"
        End If
    End Sub
    ''' <summary>
    ''' Loads every recipient of DataNo from database 4 into AddresseeInfoTBL, indexed from 1.
    ''' AddresseeInfoCount is set as soon as the count is known. RecCount is set to that count only
    ''' after a successful close.
    ''' </summary>
    Sub AddresseeInfoGetByDataNo(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DataNo As Integer, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim Wcnt As Integer
        Dim WkBoolean As Boolean

        Where = "DataNo = " & DataNo.ToString
        If DBOpen(Cn, "VelvoMex4") = False Then
            RCode = "3005"
            Exit Sub
        End If
        If RecordCountGet(Cn, cmd, dr, "VelvoMex4", "AddresseeInfo", Where, RecCount) = False Then
            RCode = "3006"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        AddresseeInfoCount = RecCount
        If AddresseeInfoCount > 0 Then
            ReDim AddresseeInfoTBL(AddresseeInfoCount)
            RecCount = 0
            For Wcnt = 1 To AddresseeInfoCount
                If RecordGet(Cn, cmd, dr, "VelvoMex4", "AddresseeInfo", Where, RecCount) = False Then
                    RCode = "3007"
                    WkBoolean = DBClose(Cn)
                    Exit Sub
                End If
                AddresseeInfoRead(dr, AddresseeInfoTBL(Wcnt))
            Next Wcnt
        End If
        If DBClose(Cn) = False Then
            RCode = "3008"
            Exit Sub
        Else
            RCode = ""
            RecCount = AddresseeInfoCount
        End If
    End Sub
    ''' <summary>
    ''' Reads one AddresseeInfo row by AddrNo into AI, only when exactly one row matches. RecCount
    ''' is then 1; otherwise it holds the raw count and AI is unchanged.
    ''' </summary>
    Sub AddresseeInfoGetByAddrNo(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal AddrNo As Integer, ByRef AI As AddresseeInfo_STR, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim WkBoolean As Boolean

        Where = "AddrNo = " & AddrNo.ToString
        If DBOpen(Cn, "VelvoMex4") = False Then
            RCode = "3005"
            Exit Sub
        End If
        If RecordCountGet(Cn, cmd, dr, "VelvoMex4", "AddresseeInfo", Where, RecCount) = False Then
            RCode = "3006"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        If RecCount = 1 Then
            RecCount = 0
            If RecordGet(Cn, cmd, dr, "VelvoMex4", "AddresseeInfo", Where, RecCount) = False Then
                RCode = "3007"
                WkBoolean = DBClose(Cn)
                Exit Sub
            End If
            AddresseeInfoRead(dr, AI)
        End If
        If DBClose(Cn) = False Then
            RCode = "3008"
            Exit Sub
        End If
        RCode = ""
    End Sub

    ''' <summary>
    ''' Maps AddresseeInfo columns 0 to 7. The numbers, the flag and both read dates are read
    ''' without a NULL check.
    ''' </summary>
    Sub AddresseeInfoRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef AI As AddresseeInfo_STR)
        AI.AddrNo = dr.GetInt32(0)
        AI.DataNo = dr.GetInt32(1)
        If Not dr.IsDBNull(2) Then
            AI.UID = dr.GetString(2)
        Else
            AI.UID = ""
        End If
        If Not dr.IsDBNull(3) Then
            AI.SCode = dr.GetString(3)
        Else
            AI.SCode = ""
        End If
        AI.ReadMark = dr.GetBoolean(4)
        AI.FirstReadDate = dr.GetDateTime(5)
        AI.LastReadDate = dr.GetDateTime(6)
        AI.MailRequest_Reserve = dr.GetBoolean(7)
    End Sub

    ''' <summary>
    ''' Opens database 4 and rewrites the addressee row with AddrNo from AI. RecordUpdate ignores
    ''' its DBName argument, so the UPDATE runs on the database 4 connection opened here. Codes:
    ''' 3005 open, 3049 update, 3008 close.
    ''' </summary>
    Sub AddresseeInfoUpdateByAddrNo(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal AddrNo As Integer, ByRef AI As AddresseeInfo_STR, ByRef RCode As String)
        Dim Where As String
        Dim SetValues As String
        Dim Values As String
        Dim WkBoolean As Boolean

        SetValues = ""
        Values = ""
        Where = "AddrNo = " & AddrNo.ToString
        ' 宛先インフォメーションファイルオープン
        If DBOpen(Cn, "VelvoMex4") = False Then
            RCode = "3005"
            Exit Sub
        End If
        AddresseeInfoSetValues(AI, SetValues)

        ' 宛先インフォメーションファイル更新
        WkBoolean = RecordUpdate(Cn, cmd, dr, "VelvoMex2", "AddresseeInfo", Where, SetValues, Values)
        If WkBoolean = False Then
            WkBoolean = DBClose(Cn)
            RCode = "3049"
            Exit Sub
        End If
        ' 宛先インフォメーションファイルクローズ
        WkBoolean = DBClose(Cn)
        If WkBoolean = False Then
            RCode = "3008"
            Exit Sub
        End If
        RCode = ""
    End Sub
    ''' <summary>
    ''' Builds the SET pairs for an AddresseeInfo update. UID and SCode are quoted as given, and
    ''' AddrNo is not included, so the key never changes.
    ''' </summary>
    Sub AddresseeInfoSetValues(ByVal AI As AddresseeInfo_STR, ByRef Values As String)

        Values = ""
        Values = Values & "DataNo = " & AI.DataNo.ToString & ", "
        If AI.UID <> "" Then
            Values = Values & "UID = '" & AI.UID & "', "
        Else
            Values = Values & "UID = NULL, "
        End If
        If AI.SCode <> "" Then
            Values = Values & "SCode = '" & AI.SCode & "', "
        Else
            Values = Values & "SCode = NULL, "
        End If
        If AI.ReadMark = True Then
            Values = Values & "ReadMark = TRUE, "
        Else
            Values = Values & "ReadMark = FALSE, "
        End If

        Values = Values & "FirstReadDate = '" & Format(AI.FirstReadDate) & "', "
        Values = Values & "LastReadDate = '" & Format(AI.LastReadDate) & "', "
        If AI.MailRequest_Reserve = True Then
            Values = Values & "MailRequest_Reserve = TRUE"
        Else
            Values = Values & "MailRequest_Reserve = FALSE"
        End If

    End Sub

    ''' <summary>
    ''' Loads every reply to DataNo from database 4 into ResponseInfoTBL, indexed from 1, and sets
    ''' ResponseInfoCount. Codes: 3009 to 3012.
    ''' </summary>
    Sub ResponseInfoGetByDataNo(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DataNo As Integer, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim Wcnt As Integer
        Dim WkBoolean As Boolean

        Where = "DataNo = " & DataNo.ToString
        If DBOpen(Cn, "VelvoMex4") = False Then
            RCode = "3009"
            Exit Sub
        End If
        If RecordCountGet(Cn, cmd, dr, "VelvoMex4", "ResponseInfo", Where, RecCount) = False Then
            RCode = "3010"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        ResponseInfoCount = RecCount
        If ResponseInfoCount > 0 Then
            ReDim ResponseInfoTBL(ResponseInfoCount)
            RecCount = 0
            For Wcnt = 1 To ResponseInfoCount
                If RecordGet(Cn, cmd, dr, "VelvoMex4", "ResponseInfo", Where, RecCount) = False Then
                    RCode = "3011"
                    WkBoolean = DBClose(Cn)
                    Exit Sub
                End If
                ResponseInfoRead(dr, ResponseInfoTBL(Wcnt))
            Next Wcnt
        End If
        If DBClose(Cn) = False Then
            RCode = "3012"
            Exit Sub
        End If
        RCode = ""

    End Sub
    ''' <summary>
    ''' Maps ResponseInfo columns 0 to 8. The date, the count and the two flags are read without a
    ''' NULL check.
    ''' </summary>
    Sub ResponseInfoRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef RI As ResponseInfo_STR)
        RI.ResponseNo = dr.GetInt32(0)
        RI.DataNo = dr.GetInt32(1)
        If Not dr.IsDBNull(2) Then
            RI.UID = dr.GetString(2)
        Else
            RI.UID = ""
        End If
        If Not dr.IsDBNull(3) Then
            RI.Name = dr.GetString(3)
        Else
            RI.Name = ""
        End If
        RI.ResponseDate = dr.GetDateTime(4)
        If Not dr.IsDBNull(5) Then
            RI.ResponseMessage = dr.GetString(5)
        Else
            RI.ResponseMessage = ""
        End If
        RI.ResponseAttachCount = dr.GetInt32(6)
        RI.MailRequest_Reserve = dr.GetBoolean(7)
        RI.ConfirmFlag_Reserve = dr.GetBoolean(8)
    End Sub

    ''' <summary>
    ''' Loads the sender's attachments for DataNo from the SAttachFile table of database 3 into
    ''' SAttachFileTBL, indexed from 1, and sets SAttachFileCount. Codes: 3014 to 3017.
    ''' </summary>
    Sub SAttachFileGetbyDataNo(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DataNo As Integer, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim Wcnt As Integer
        Dim WkBoolean As Boolean

        Where = "DataNo = " & DataNo.ToString
        If DBOpen(Cn, "VelvoMex3") = False Then
            RCode = "3014"
            Exit Sub
        End If
        If RecordCountGet(Cn, cmd, dr, "VelvoMex3", "SAttachFile", Where, RecCount) = False Then
            RCode = "3015"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        SAttachFileCount = RecCount
        If SAttachFileCount > 0 Then
            ReDim SAttachFileTBL(SAttachFileCount)
            RecCount = 0
            For Wcnt = 1 To SAttachFileCount
                If RecordGet(Cn, cmd, dr, "VelvoMex3", "SAttachFile", Where, RecCount) = False Then
                    RCode = "3016"
                    WkBoolean = DBClose(Cn)
                    Exit Sub
                End If
                AttachFileRead(dr, SAttachFileTBL(Wcnt))
            Next Wcnt
        End If
        If DBClose(Cn) = False Then
            RCode = "3017"
            Exit Sub
        End If
        RCode = ""

    End Sub
    ''' <summary>
    ''' Maps columns 0 to 2 of an attachment row, turning a NULL file name into an empty string.
    ''' </summary>
    Sub AttachFileRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef AI As AttachFile_STR)
        AI.AttachNo = dr.GetInt32(0)
        AI.DataNo = dr.GetInt32(1)
        If Not dr.IsDBNull(2) Then
            AI.FName = dr.GetString(2)
        Else
            AI.FName = ""
        End If
    End Sub

    ''' <summary>
    ''' Same as SAttachFileGetbyDataNo, but for the RAttachFile table, filling RAttachFileTBL and
    ''' RAttachFileCount with codes 3018 to 3021.
    ''' </summary>
    Sub RAttachFileGetbyDataNo(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DataNo As Integer, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim Wcnt As Integer
        Dim WkBoolean As Boolean

        Where = "DataNo = " & DataNo.ToString
        If DBOpen(Cn, "VelvoMex3") = False Then
            RCode = "3018"
            Exit Sub
        End If
        If RecordCountGet(Cn, cmd, dr, "VelvoMex3", "RAttachFile", Where, RecCount) = False Then
            RCode = "3019"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        RAttachFileCount = RecCount
        If RAttachFileCount > 0 Then
            ReDim RAttachFileTBL(RAttachFileCount)
            RecCount = 0
            For Wcnt = 1 To RAttachFileCount
                If RecordGet(Cn, cmd, dr, "VelvoMex3", "RAttachFile", Where, RecCount) = False Then
                    RCode = "3020"
                    WkBoolean = DBClose(Cn)
                    Exit Sub
                End If
                RAttachFileRead(dr, RAttachFileTBL(Wcnt))
            Next Wcnt
        End If
        If DBClose(Cn) = False Then
            RCode = "3021"
            Exit Sub
        End If
        RCode = ""

    End Sub
    ''' <summary>
    ''' Same mapping as AttachFileRead, applied to RAttachFile rows.
    ''' </summary>
    Sub RAttachFileRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef RAI As AttachFile_STR)
        RAI.AttachNo = dr.GetInt32(0)
        RAI.DataNo = dr.GetInt32(1)
        If Not dr.IsDBNull(2) Then
            RAI.FName = dr.GetString(2)
        Else
            RAI.FName = ""
        End If
    End Sub
    ''' <summary>
    ''' Loads the attachments of one reply from database 4 into ResponseAttachFileTempTBL, indexed
    ''' from 1. There is no count field; the count is returned through RecCount. Codes: 3022 to
    ''' 3025.
    ''' </summary>
    Sub ResponseAttachFileGetbyResponseNo(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal ResponseNo As Integer, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim Wcnt As Integer
        Dim Rcnt As Integer
        Dim WkBoolean As Boolean

        Where = "ResponseNo = " & ResponseNo.ToString
        If DBOpen(Cn, "VelvoMex4") = False Then
            RCode = "3022"
            Exit Sub
        End If
        If RecordCountGet(Cn, cmd, dr, "VelvoMex4", "ResponseAttachFile", Where, RecCount) = False Then
            RCode = "3023"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        If RecCount > 0 Then
            ReDim ResponseAttachFileTempTBL(RecCount)
            Rcnt = 0
            For Wcnt = 1 To RecCount
                If RecordGet(Cn, cmd, dr, "VelvoMex4", "ResponseAttachFile", Where, Rcnt) = False Then
                    RCode = "3024"
                    WkBoolean = DBClose(Cn)
                    Exit Sub
                End If
                ResponseAttachFileRead(dr, ResponseAttachFileTempTBL(Wcnt))
            Next Wcnt
        End If
        If DBClose(Cn) = False Then
            RCode = "3025"
            Exit Sub
        End If
        RCode = ""

    End Sub
    ''' <summary>
    ''' Same load on a connection the caller has already opened. It never closes Cn and does not
    ''' clear RCode on success, so callers set RCode to "" before the call.
    ''' </summary>
    Sub ResponseAttachFileGetbyResponseNoNoOpen(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal ResponseNo As Integer, ByRef RecCount As Integer, ByRef RCode As String)
        Dim Where As String
        Dim Wcnt As Integer
        Dim Rcnt As Integer

        Where = "ResponseNo = " & ResponseNo.ToString

        If RecordCountGet(Cn, cmd, dr, "VelvoMex4", "ResponseAttachFile", Where, RecCount) = False Then
            RCode = "3023"
            Exit Sub
        End If
        If RecCount > 0 Then
            ReDim ResponseAttachFileTempTBL(RecCount)
            Rcnt = 0
            For Wcnt = 1 To RecCount
                If RecordGet(Cn, cmd, dr, "VelvoMex4", "ResponseAttachFile", Where, Rcnt) = False Then
                    RCode = "3024"
                    Exit Sub
                End If
                ResponseAttachFileRead(dr, ResponseAttachFileTempTBL(Wcnt))
            Next Wcnt
        End If
        Exit Sub

    End Sub
    ''' <summary>
    ''' Maps columns 0 to 2 of a reply attachment row, turning a NULL file name into an empty
    ''' string.
    ''' </summary>
    Sub ResponseAttachFileRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef ReAI As ResponseAttachFile_STR)
        ReAI.ResponseAttachNo = dr.GetInt32(0)
        ReAI.ResponseNo = dr.GetInt32(1)
        If Not dr.IsDBNull(2) Then
            ReAI.FName = dr.GetString(2)
        Else
            ReAI.FName = ""
        End If
    End Sub

    ''' <summary>
    ''' Inserts a new DataInfo row on a connection the caller has opened on database 3. The columns
    ''' are the same as those in DataInfoSetValues, and the new row's DataNo is not returned. On
    ''' failure it closes Cn and sets 3013; on success Cn stays open.
    ''' </summary>
    Sub DataInfoWrite(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef DataInfoWk As DataInfo_STR, ByRef RCode As String)

        Dim Fields As String
        Dim Values As String
        Dim WkBoolean As Boolean

        Fields = "Subject, UID, Name, SenderName, SendingDate, Message, SRead, ERead, WarnningDate, ResPonseFlag, AttachCount, RAtachCount, DelMark, InfiniteRead, ReReadK, NonSave, MailRequest, MailNotice"
        If DataInfoWk.Subject <> "" Then
            Values = "'" & SqlText(DataInfoWk.Subject) & "', "
        Else
            Values = "NULL, "
        End If
        If DataInfoWk.UID <> "" Then
            Values = Values & "'" & DataInfoWk.UID & "', "
        Else
            Values = Values & "NULL, "
        End If
        If DataInfoWk.Name <> "" Then
            Values = Values & "'" & SqlText(DataInfoWk.Name) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If DataInfoWk.SenderName <> "" Then
            Values = Values & "'" & SqlText(DataInfoWk.SenderName) & "', "
        Else
            Values = Values & "NULL, "
        End If
        Values = Values & "'" & Format(DataInfoWk.SendingDate) & "', "
        If DataInfoWk.Message <> "" Then
            Values = Values & "'" & SqlText(DataInfoWk.Message) & "', "
        Else
            Values = Values & "NULL, "
        End If
        Values = Values & "'" & Format(DataInfoWk.SRead) & "', "
        Values = Values & "'" & Format(DataInfoWk.ERead) & "', "
        Values = Values & "'" & Format(DataInfoWk.WarningDate) & "', "
        Values = Values & DataInfoWk.ResponseFlag.ToString & ", "
        Values = Values & DataInfoWk.AttachCount.ToString & ", "
        Values = Values & DataInfoWk.RAttachCount.ToString & ", "
        If DataInfoWk.DelMark = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If DataInfoWk.InfiniteRead = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If DataInfoWk.Key <> "" Then
            Values = Values & "'" & DataInfoWk.Key & "', "
        Else
            Values = Values & "NULL, "
        End If
        If DataInfoWk.NonSave = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If DataInfoWk.MailResRequest = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If DataInfoWk.MailNotice = True Then
            Values = Values & "TRUE"
        Else
            Values = Values & "FALSE"
        End If

        ' データインフォメーション(本体)ファイル書き込み-ロック-
        If RecordInsert(Cn, cmd, dr, "VelvoMex3", "DataInfo", Fields, Values) = False Then
            RCode = "3013"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        RCode = ""
    End Sub

    ''' <summary>
    ''' Reads the next DataInfo row matching Where on an open connection. Pass RecCount 0 to run the
    ''' query, or the previous value to advance. On failure it closes Cn and sets 3003. On success
    ''' RCode is left as the caller set it.
    ''' </summary>
    Sub DataInfoReRead(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef DataInfoWk As DataInfo_STR, ByRef RecCount As Integer, ByVal Where As String, ByRef RCode As String)
        Dim WkBoolean As Boolean

        If RecordGet(Cn, cmd, dr, "VelvoMex3", "DataInfo", Where, RecCount) = False Then
            RCode = "3003"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        DataInfoRead(dr, DataInfoWk)

    End Sub

    ''' <summary>
    ''' Inserts one attachment row into TableName, either SAttachFile or RAttachFile, on an open
    ''' connection. FName is quoted as given. A failure closes Cn and returns 3031.
    ''' </summary>
    Sub AttachFileWrite(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef AttachWk As AttachFile_STR, ByVal TableName As String, ByRef RCode As String)

        Dim Fields As String
        Dim Values As String
        Dim WkBoolean As Boolean

        Fields = "DataNo, FName"
        Values = AttachWk.DataNo.ToString & ", "
        If AttachWk.FName <> "" Then
            Values = Values & "'" & AttachWk.FName & "'"
        Else
            Values = Values & "NULL"
        End If
        ' 添付情報ファイル書き込み-ロック-
        If RecordInsert(Cn, cmd, dr, "VelvoMex3", TableName, Fields, Values) = False Then
            RCode = "3031"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        RCode = ""
    End Sub

    ''' <summary>
    ''' Inserts one recipient row into the AddresseeInfo table of whatever database Cn has open,
    ''' since RecordInsert ignores its DBName argument. The dates are written with ToString, which
    ''' uses the current culture's general form like Format. MailRequest_Reserve is always FALSE. A
    ''' failure closes Cn and returns 3036.
    ''' </summary>
    Sub AddresseeInfoWrite(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef AddrWk As AddresseeInfo_STR, ByRef RCode As String)

        Dim Fields As String
        Dim Values As String
        Dim WkBoolean As Boolean

        Fields = "DataNo, UID, SCode, ReadMark, FirstReadDate, LastReadDate, MailRequest_Reserve"

        Values = AddrWk.DataNo.ToString & ", "
        If AddrWk.UID <> "" Then
            Values = Values & "'" & AddrWk.UID & "', "
        Else
            Values = Values & "NULL, "
        End If
        If AddrWk.SCode <> "" Then
            Values = Values & "'" & AddrWk.SCode & "', "
        Else
            Values = Values & "NULL, "
        End If
        If AddrWk.ReadMark = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        Values = Values & "'" & AddrWk.FirstReadDate.ToString & "', "
        Values = Values & "'" & AddrWk.LastReadDate.ToString & "', "
        Values = Values & "FALSE"

        ' 宛先情報(本体)ファイル書き込み-ロック-
        If RecordInsert(Cn, cmd, dr, "VelvoMex3", "AddresseeInfo", Fields, Values) = False Then
            RCode = "3036"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        RCode = ""
    End Sub
    ''' <summary>
    ''' Reads the work row for UID into WkRec without comparing login times, opening and closing
    ''' database 6 itself. "" means the row was found, "0" means there is no single row, and 2014 to
    ''' 2017 are the open, count, read and close failures.
    ''' </summary>
    Sub WkDBRead1(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UID As String, ByRef WkRec As WkDB_STR, ByRef RCode As String)
        ' WK:User or 管理者プロファイルメンテナンスでユーザワークエリアをオープンし実行確認する
        ' WK:返信情報作成でサブプロセスが同じCommandオブジェクトを使用する場合には、本プロセスでCommandオブジェクトはPopOverの関係でサブプロセスに引き継ぐ
        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean
        Dim Wcnt As Integer

        WkOpen = DBOpen(Cn, "VelvoMex6")
        If WkOpen = False Then
            RCode = "2014"
            Exit Sub
        End If


        WkOpen = RecordCountGet(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", "UID= '" & UID & "'", Wcnt)
        If WkOpen = False Then
            RCode = "2015"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        If Wcnt = 1 Then   ' データが存在する時は確認を行いログインユーザか否かをチェックする
            Wcnt = 0
            WkOpen = RecordGet(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", "UID= '" & UID & "'", Wcnt)
            If WkOpen = False Then
                RCode = "2016"
                WkBoolean = DBClose(Cn)
                Exit Sub
            End If

            WkRec.UID = dr.GetString(0)
            WkRec.LoginTime = dr.GetDateTime(1)
            WkRec.LastAction = dr.GetDateTime(2)
            WkRec.CheckOn = dr.GetBoolean(3)
            WkBoolean = DBClose(Cn)
            If WkBoolean = False Then
                RCode = "2017"
                Exit Sub
            End If
            RCode = ""

        Else
            WkBoolean = DBClose(Cn)
            If WkBoolean = False Then
                RCode = "2017"
                Exit Sub
            End If
            RCode = "0"      ' データが存在しない形で正常終了
        End If

    End Sub

    ''' <summary>
    ''' Same read as WkDBRead1, followed by a field-by-field comparison of the stored LoginTime
    ''' against LoginTime. WkRec is filled even when the comparison fails, so after a "0" it may
    ''' hold another login's row.
    ''' </summary>
    Sub WkDBRead2(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UID As String, ByRef LoginTime As Date, ByRef WkRec As WkDB_STR, ByRef RCode As String)
        ' WK:WK:返信情報作成でサブプロセスが同じCommandオブジェクトを使用する場合には、本プロセスでCommandオブジェクトはPopOverの関係でサブプロセスに引き継ぐ

        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean
        Dim Wcnt As Integer

        WkOpen = DBOpen(Cn, "VelvoMex6")
        If WkOpen = False Then
            RCode = "2014"
            Exit Sub
        End If

        WkOpen = RecordCountGet(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", "UID= '" & UID & "'", Wcnt)
        If WkOpen = False Then
            RCode = "2015"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        If Wcnt = 1 Then   ' データが存在する時は確認を行いログインユーザか否かをチェックする
            Wcnt = 0
            WkOpen = RecordGet(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", "UID= '" & UID & "'", Wcnt)
            If WkOpen = False Then
                RCode = "2016"
                WkBoolean = DBClose(Cn)
                Exit Sub
            End If

            WkRec.UID = dr.GetString(0)
            WkRec.LoginTime = dr.GetDateTime(1)
            WkRec.LastAction = dr.GetDateTime(2)
            WkRec.CheckOn = dr.GetBoolean(3)
            WkBoolean = DBClose(Cn)
            If WkBoolean = False Then
                RCode = "2017"
                Exit Sub
            End If
            ' Comparison down to the second, ignoring fractions. For example, 10:00:05.3 and
            ' 10:00:05.9 match, but 10:00:05 and 10:00:06 do not.
            If WkRec.LoginTime.Year = LoginTime.Year And WkRec.LoginTime.Month = LoginTime.Month And WkRec.LoginTime.Day = LoginTime.Day And WkRec.LoginTime.Hour = LoginTime.Hour And WkRec.LoginTime.Minute = LoginTime.Minute And WkRec.LoginTime.Second = LoginTime.Second Then
                RCode = ""
                Exit Sub
            Else
                RCode = "0"
                Exit Sub
            End If
        Else
            WkBoolean = DBClose(Cn)
            If WkBoolean = False Then
                RCode = "2017"
                Exit Sub
            End If
            RCode = "0"      ' データが存在しない形で正常終了
        End If

    End Sub

    ''' <summary>
    ''' Same ownership check as WkDBRead2, on a connection the caller has opened on database 6. The
    ''' connection is closed only when a query fails.
    ''' </summary>
    Sub WkDBRead3(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UID As String, ByRef LoginTime As Date, ByRef WkRec As WkDB_STR, ByRef RCode As String)
        ' DBCloseは行わない

        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean
        Dim Wcnt As Integer

        WkOpen = RecordCountGet(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", "UID= '" & UID & "'", Wcnt)
        If WkOpen = False Then
            RCode = "2015"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        If Wcnt = 1 Then   ' データが存在する時は確認を行いログインユーザか否かをチェックする
            Wcnt = 0
            WkOpen = RecordGet(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", "UID= '" & UID & "'", Wcnt)
            If WkOpen = False Then
                RCode = "2016"
                WkBoolean = DBClose(Cn)
                Exit Sub
            End If

            WkRec.UID = dr.GetString(0)
            WkRec.LoginTime = dr.GetDateTime(1)
            WkRec.LastAction = dr.GetDateTime(2)
            WkRec.CheckOn = dr.GetBoolean(3)
            If WkRec.LoginTime.Year = LoginTime.Year And WkRec.LoginTime.Month = LoginTime.Month And WkRec.LoginTime.Day = LoginTime.Day And WkRec.LoginTime.Hour = LoginTime.Hour And WkRec.LoginTime.Minute = LoginTime.Minute And WkRec.LoginTime.Second = LoginTime.Second Then
                RCode = ""
                Exit Sub
            Else
                RCode = "0"
                Exit Sub
            End If
        Else
            RCode = "0"      ' データが存在しない形で正常終了
        End If

    End Sub


    Sub WkRecRead(ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal WkRec As WkDB_STR)

        If Not dr.IsDBNull(0) Then
            WkRec.UID = dr.GetString(0)
        Else
            WkRec.UID = ""
        End If
        WkRec.LoginTime = dr.GetDateTime(1)
        WkRec.LastAction = dr.GetDateTime(2)
        WkRec.CheckOn = dr.GetBoolean(3)
    End Sub

    ''' <summary>
    ''' Inserts a new work row into database 6 and closes it. The row's UID comes from WkRec.UID.
    ''' For example, CheckOn True yields the UID, two quoted formatted dates and then TRUE. Codes:
    ''' 2014 open, 2019 insert, 2017 close.
    ''' </summary>
    Sub WkDBWrite(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UID As String, ByRef WkRec As WkDB_STR, ByRef RCode As String)
        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean
        Dim Fields As String
        Dim Values As String
        Dim FWork As String

        WkOpen = DBOpen(Cn, "VelvoMex6")
        If WkOpen = False Then
            RCode = "2014"
            Exit Sub
        End If
        Fields = "UID, LoginTime, LastAction, CheckOn"
        FWork = ", FALSE"
        If WkRec.CheckOn = True Then
            FWork = ", TRUE"
        End If
        ' The dates go through Format, as they do in the other writers, so the stored LoginTime
        ' keeps whole-second precision for the WkDBRead2 comparison.
        Values = "'" & WkRec.UID & "', '" & Format(WkRec.LoginTime) & "', '" & Format(WkRec.LastAction) & "'" & FWork
        WkOpen = RecordInsert(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", Fields, Values)
        If WkOpen = False Then
            RCode = "2019"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If
        ' ファイルクローズ
        WkOpen = DBClose(Cn)
        If WkOpen = False Then
            RCode = "2017"
            Exit Sub
        End If
        RCode = ""
    End Sub

    ''' <summary>
    ''' Updates LoginTime, LastAction and CheckOn of the work row for UID in database 6. The UID
    ''' column itself is never changed here.
    ''' </summary>
    Sub WkDBWrite2(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UID As String, ByRef WkRec As WkDB_STR, ByRef RCode As String)
        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean
        Dim SetValues As String
        Dim Values As String
        Dim Where As String
        Dim CHWork As String

        WkOpen = DBOpen(Cn, "VelvoMex6")
        If WkOpen = False Then
            RCode = "2014"
            Exit Sub
        End If
        Where = "UID = '" & UID & "'"
        Values = ""
        CHWork = "FALSE"
        If WkRec.CheckOn = True Then
            CHWork = "TRUE"
        End If
        ' The dates go through Format, and the Boolean becomes a bare TRUE or FALSE literal.
        SetValues = "LoginTime = '" & Format(WkRec.LoginTime) & "', LastAction = '" & Format(WkRec.LastAction) & "', CheckOn = " & CHWork
        WkOpen = RecordUpdate(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", Where, SetValues, Values)
        If WkOpen = False Then
            RCode = "2019"
            WkBoolean = DBClose(Cn)
            Exit Sub
        End If

        ' ファイルクローズ
        WkOpen = DBClose(Cn)
        If WkOpen = False Then
            RCode = "2017"
            Exit Sub
        End If
        RCode = ""
    End Sub

    ''' <summary>
    ''' Sets CheckOn on this login's work row, after confirming the row still belongs to this login.
    ''' Failures log out and redirect, tagging the read stage with phase 5001 and the write stage
    ''' with 5002.
    ''' </summary>
    Sub CheckOnOff(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UID As String, ByRef LoginTime As Date, ByVal OnOff As Boolean)
        Dim Wdb As WkDB_STR
        Dim Rcode As String

        Rcode = ""
        Wdb.LoginTime = Now
        Wdb.LastAction = Now
        Wdb.CheckOn = OnOff
        Wdb.UID = UID
        ' When the row exists, WkDBRead2 overwrites the Now values set above with the stored
        ' times. The write below therefore changes only CheckOn.
        WkDBRead2(Cn, cmd, dr, UID, LoginTime, Wdb, Rcode)
        If Rcode <> "" Then
            Select Case Rcode
                Case "0"
                    SessionClear()
                    Response.Redirect("VelvoMexNoLogin.aspx")
                Case "2014"
                    Session("EMsg") = Session("Msg2014") & "(" & "5001" & ")"
                Case "2015"
                    Session("EMsg") = Session("Msg2015") & "(" & "5001" & ")"
                Case "2016"
                    Session("EMsg") = Session("Msg2016") & "(" & "5001" & ")"
                Case "2017"
                    Session("EMsg") = Session("Msg2017") & "(" & "5001" & ")"
            End Select
            If Rcode <> "" Then
                Logout(Cn, cmd, dr, UID, LoginTime, Rcode)
                Response.Redirect("OtherError.aspx")
            End If
        End If

        ' Set again because the read replaced Wdb.CheckOn with the stored value.
        Wdb.CheckOn = OnOff
        WkDBWrite2(Cn, cmd, dr, UID, Wdb, Rcode)
        If Rcode <> "" Then
            Select Case Rcode
                Case "2014"
                    Session("EMsg") = Session("Msg2014") & "(" & "5002" & ")"
                Case "2019"
                    Session("EMsg") = Session("Msg2019") & "(" & "5002" & ")"
                Case "2017"
                    Session("EMsg") = Session("Msg2017") & "(" & "5002" & ")"
            End Select
            If Rcode <> "" Then
                Logout(Cn, cmd, dr, UID, LoginTime, Rcode)
                Response.Redirect("OtherError.aspx")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Deletes the work row for UID regardless of which login owns it, unlike Logout, which deletes
    ''' only its own row. Codes: 2014 open, 2019 delete, 2017 close.
    ''' </summary>
    Sub WkDBDelete(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef UID As String, ByRef Rcode As String)
        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean

        WkOpen = DBOpen(Cn, "VelvoMex6")
        If WkOpen = False Then
            Rcode = "2014"
            Exit Sub
        End If
        WkBoolean = RecordDelete(Cn, cmd, dr, "VelvoMex6", "UserWorkTable", "UID= '" & UID & "'")
        If WkBoolean = False Then
            WkOpen = DBClose(Cn)
            Rcode = "2019"
            Exit Sub
        End If
        ' ファイルクローズ
        WkOpen = DBClose(Cn)
        If WkOpen = False Then
            Rcode = "2017"
            Exit Sub
        End If
        Rcode = ""

    End Sub

    ''' <summary>
    ''' Returns the total number of DataInfo rows in database 3, or -1 on failure, with the code in
    ''' RCode. Cn stays open when the count query fails.
    ''' </summary>
    Function DataInfoCountGet(ByRef Cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef RCode As String) As Integer

        Dim RCount As Integer
        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean

        DataInfoCountGet = -1
        RCode = ""

        ' データインフォメーションファイルオープン
        WkOpen = DBOpen(Cn, "VelvoMex3")
        If WkOpen = False Then
            RCode = "3001"
            Exit Function
        End If
        ' データインフォメーションファイル件数取得 
        WkOpen = RecordCountGet(Cn, cmd, dr, "VelvoMex3", "DataInfo", "", RCount)
        If WkOpen = False Then
            RCode = "3002"
            Exit Function
        End If

        ' データインフォメーションファイルクローズ
        WkOpen = DBClose(Cn)
        If WkOpen = False Then
            RCode = "3004"
            Exit Function
        End If
        DataInfoCountGet = RCount
        Exit Function
    End Function

    ''' <summary>
    ''' Serializes use of each database file by holding an exclusive lock on a sibling .lck file.
    ''' "Open" opens DBPath\DBName.lck for append with LockReadWrite and keeps the handle in
    ''' FileNum; any other Sw value closes it. Every failure is retried after 30 ms with no limit,
    ''' so a lock held elsewhere makes the caller wait until it is released.
    ''' </summary>
    Sub DBLock(ByVal DBPath As String, ByVal DBName As String, ByVal Sw As String)
        Dim FNo As Integer
        Dim Bfile As String
        Dim WFn As Integer
        Dim WkNum As Integer

        ' Maps a name ending in 5 to slot 5; a name matching none of the eight stays in slot 0.
        For WFn = 1 To 8
            If DBName = "VelvoMex" & WFn.ToString Then
                WkNum = WFn
            End If
        Next WFn
        Bfile = DBPath & "\" & DBName & ".lck"

        ' While another holder has the file locked, FileOpen throws and the loop sleeps and
        ' retries.
        Do
            Try
                If Sw = "Open" Then
                    FileNum(WkNum) = FreeFile()
                    FileOpen(FileNum(WkNum), Bfile, OpenMode.Append, , OpenShare.LockReadWrite)
                Else
                    FileClose(FileNum(WkNum))
                End If
                Exit Do
            Catch ex As Exception
                System.Threading.Thread.Sleep(30)
                Continue Do
            End Try

        Loop
    End Sub

    ''' <summary>
    ''' Builds a Jet OLE DB connection string for DBPath\DBName.Ext from Session values, takes the
    ''' file lock, then opens the connection. If Open throws after the lock is taken, the lock is
    ''' released before returning False.
    ''' </summary>
    Function DBOpen(ByRef cn As System.Data.OleDb.OleDbConnection, ByVal DBName As String) As Boolean
        Dim Locked As Boolean = False

        Try
            DBPath = Session("DBPath")
            Ext = Session("Ext")
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='<DB_PASSWORD>';Data Source=" & DBPath & "\" & DBName & "." & Ext
            ' The lock is taken before cn.Open, so two requests going through DBOpen never have
            ' the same file open at once.
            DBLock(DBPath, DBName, "Open")
            Locked = True
            cn.Open()
            Return True
        Catch
            If Locked Then
                DBLock(DBPath, DBName, "Close")
            End If
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Closes cn, then works out which lock to release by rebuilding the eight possible connection
    ''' strings and comparing each with cn.ConnectionString. For example, a connection opened for
    ''' database 4 matches at Wint 4 and releases FileNum(4). A string that matches none of the
    ''' eight is closed without releasing a lock.
    ''' </summary>
    Function DBClose(ByRef cn As System.Data.OleDb.OleDbConnection) As Boolean
        Dim Wint As Integer

        Try
            cn.Close()
            Wint = 1
            Do While Wint <= 8
                ' The match depends on DBPath and Ext still holding the values they had when
                ' DBOpen built the string.
                If cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='<DB_PASSWORD>';Data Source=" & DBPath & "\" & "VelvoMex" & Wint.ToString & "." & Ext Then
                    DBLock(DBPath, "VelvoMex" & Wint.ToString, "Close")
                    Exit Do
                End If
                Wint = Wint + 1
            Loop
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs SELECT COUNT(*) on TableName with an optional WHERE and stores the scalar in
    ''' RecordCount. cmd is replaced with the new command. On an exception it returns False and
    ''' RecordCount is unchanged.
    ''' </summary>
    Function RecordCountGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByRef RecordCount As Integer) As Boolean
        Dim SelectSQL As String

        Try
            SelectSQL = "SELECT COUNT(*) FROM "
            SelectSQL = SelectSQL & TableName
            If Where <> "" Then
                SelectSQL = SelectSQL & " WHERE " & Where
            End If
            cmd = New System.Data.OleDb.OleDbCommand(SelectSQL, cn)
            RecordCount = CInt(cmd.ExecuteScalar)
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Always appends WHERE, so Where must not be empty. Any exception returns False.
    ''' </summary>
    Function RecordDelete(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String) As Boolean

        ' Deleteコマンド作成
        Try
            cmd = New System.Data.OleDb.OleDbCommand("DELETE FROM " & TableName & " WHERE " & Where, cn)
            ' Deleteコマンドの実行
            cmd.ExecuteNonQuery()
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' With an empty Fields the values are inserted by position into every column; otherwise only
    ''' into the named columns. Values must already be a complete SQL value list, for example "'u1',
    ''' 'date', 'date', FALSE".
    ''' </summary>
    Function RecordInsert(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Fields As String, ByVal Values As String) As Boolean

        ' データ書込み
        Try
            If Fields = "" Then
                cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " values(" & Values & ")", cn)
            Else
                cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " (" & Fields & ") values(" & Values & ")", cn)
            End If
            cmd.ExecuteNonQuery()

            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' With a filter it runs one UPDATE with SetValues as the SET clause. With an empty Where it
    ''' deletes every row of the table and inserts Values as the only row, and SetValues plays no
    ''' part.
    ''' </summary>
    Function RecordUpdate(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByVal SetValues As String, ByVal Values As String) As Boolean

        ' SQL作成
        Try
            If Where = "" Then
                cmd = New System.Data.OleDb.OleDbCommand("DELETE FROM " & TableName, cn)
                cmd.ExecuteNonQuery()
                cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " values(" & Values & ")", cn)
                cmd.ExecuteNonQuery()
            Else
                cmd = New System.Data.OleDb.OleDbCommand("UPDATE " & TableName & " SET " & SetValues & " WHERE " & Where, cn)
                cmd.ExecuteNonQuery()
            End If
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Cursor-style reader. When RecCnt is 0 it runs the SELECT and stores a new reader in dr;
    ''' every call then advances dr by one row and adds 1 to RecCnt, so callers pass the same
    ''' counter each time. It returns True even when Read finds no row, which is why the table
    ''' loaders count first and read exactly that many rows.
    ''' </summary>
    Function RecordGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByRef RecCnt As Integer) As Boolean

        Try
            ' Example: first call with RecCnt 0 runs the query, reads the first row and leaves
            ' RecCnt 1. The second call reads the second row and leaves RecCnt 2.
            If RecCnt = 0 Then
                If Where = "" Then
                    cmd = New System.Data.OleDb.OleDbCommand("SELECT * FROM " & TableName, cn)
                Else
                    cmd = New System.Data.OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE " & Where, cn)
                End If
                dr = cmd.ExecuteReader()
            End If
            dr.Read()  ' 1レコード読み込み
            RecCnt = RecCnt + 1
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Resets a log record: LogDate becomes now and every text field becomes empty. LogNo is left
    ''' as it was.
    ''' </summary>
    Sub LogWkClear(ByRef LogWk As LogFile_STR)

        LogWk.LogDate = Now
        LogWk.LogCode = ""
        LogWk.UID = ""
        LogWk.Name = ""
        LogWk.LogData1 = ""
        LogWk.LogData2 = ""
        LogWk.LogData3 = ""
        LogWk.LogData4 = ""
        LogWk.LogData5 = ""
        LogWk.LogData6 = ""
        LogWk.LogData7 = ""
        LogWk.LogData8 = ""
        LogWk.LogData9 = ""
        LogWk.LogData10 = ""
    End Sub
    ''' <summary>
    ''' Builds the insert for one log row and writes it to database 5 through LogInsert. LogInsert
    ''' may purge one row and compact the file when the insert fails. Rcode: 2020 open, 2021 insert,
    ''' 2022 close, "" otherwise.
    ''' </summary>
    Sub LogWrite(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal LogWk As LogFile_STR, ByRef Rcode As String)

        Dim WkOpen As Boolean
        Dim WkBoolean As Boolean
        Dim Fields As String
        Dim Values As String

        Rcode = ""
        ' Log(本体)ファイル書き込み-ロック-
        Fields = "LogDate, LogCode, UID, Name, LogData1, LogData2, LogData3, LogData4, LogData5, LogData6, LogData7, LogData8, LogData9, LogData10"
        ' LogCode, UID and Name are always quoted, so an empty one is stored as '' rather than
        ' NULL, unlike LogData1 to LogData10. LogCode and UID are quoted as given.
        Values = "'" & Format(LogWk.LogDate) & "', '" & LogWk.LogCode & "', '" & LogWk.UID & "', '" & SqlText(LogWk.Name) & "', "
        If LogWk.LogData1 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData1) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If LogWk.LogData2 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData2) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If LogWk.LogData3 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData3) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If LogWk.LogData4 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData4) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If LogWk.LogData5 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData5) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If LogWk.LogData6 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData6) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If LogWk.LogData7 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData7) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If LogWk.LogData8 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData8) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If LogWk.LogData9 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData9) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If LogWk.LogData10 <> "" Then
            Values = Values & "'" & SqlText(LogWk.LogData10) & "'"
        Else
            Values = Values & "NULL"
        End If
        WkOpen = DBOpen(cn, "VelvoMex5")
        If WkOpen = False Then
            Rcode = "2020"
            Exit Sub
        End If
        WkOpen = LogInsert(cn, cmd, dr, "VelvoMex5", "LogFile", Fields, Values)
        If WkOpen = False Then
            WkBoolean = DBClose(cn)
            Rcode = "2021"
            Exit Sub
        End If
        WkOpen = DBClose(cn)
        If WkOpen = False Then
            Rcode = "2022"
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Writes the log only when the ControlInfo flag for kind Sw is on. Kinds 1 to 19 check the
    ''' Log* flags in their declared order, from LogLoginout to LogTimerDelDataDelete. A value
    ''' outside 1 to 19 matches no case and always writes. For example, Sw 8 with LogSend False
    ''' returns at once with Rcode "".
    ''' </summary>
    Sub LogSelectWrite(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByRef ControlInfo As ControlInfo_STR, ByVal Sw As Integer, ByVal LogWk As LogFile_STR, ByRef Rcode As String)

        Rcode = ""
        Select Case Sw
            Case 1
                If ControlInfo.LogLoginout = False Then
                    Exit Sub
                End If
            Case 2
                If ControlInfo.LogPWDChange = False Then
                    Exit Sub
                End If
            Case 3
                If ControlInfo.LogQAChange = False Then
                    Exit Sub
                End If
            Case 4
                If ControlInfo.LogDAddrChange = False Then
                    Exit Sub
                End If
            Case 5
                If ControlInfo.LogRAddrChange = False Then
                    Exit Sub
                End If
            Case 6
                If ControlInfo.LogRoleChange = False Then
                    Exit Sub
                End If
            Case 7
                If ControlInfo.LogOtherProfileChange = False Then
                    Exit Sub
                End If
            Case 8
                If ControlInfo.LogSend = False Then
                    Exit Sub
                End If
            Case 9
                If ControlInfo.LogSendConfirm = False Then
                    Exit Sub
                End If
            Case 10
                If ControlInfo.LogResultSave = False Then
                    Exit Sub
                End If
            Case 11
                If ControlInfo.LogAttachResultSave = False Then
                    Exit Sub
                End If
            Case 12
                If ControlInfo.LogSendCancel = False Then
                    Exit Sub
                End If
            Case 13
                If ControlInfo.LogRead = False Then
                    Exit Sub
                End If
            Case 14
                If ControlInfo.LogAttachSave = False Then
                    Exit Sub
                End If
            Case 15
                If ControlInfo.LogResAttachSave = False Then
                    Exit Sub
                End If
            Case 16
                If ControlInfo.LogResponse = False Then
                    Exit Sub
                End If
            Case 17
                If ControlInfo.LogAttachResponse = False Then
                    Exit Sub
                End If
            Case 18
                If ControlInfo.LogTimerDelete = False Then
                    Exit Sub
                End If
            Case 19
                If ControlInfo.LogTimerDelDataDelete = False Then
                    Exit Sub
                End If
        End Select

        LogWrite(cn, cmd, dr, LogWk, Rcode)

    End Sub

    ''' <summary>
    ''' Inserts a log row. If the insert throws, it removes the first stored row, compacts the
    ''' database file through JRO into a temporary copy, copies that over the original, reopens cn
    ''' and retries once. It returns True only when the first insert or the retry succeeds, and
    ''' False when the first row cannot be read or deleted.
    ''' </summary>
    Function LogInsert(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Fields As String, ByVal Values As String) As Boolean

        Dim Cnt As Integer
        Dim Where As String

        ' データ書込み
        Try
            If Fields = "" Then
                cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " values(" & Values & ")", cn)
            Else
                cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " (" & Fields & ") values(" & Values & ")", cn)
            End If
            cmd.ExecuteNonQuery()

            Return True
        Catch
            Cnt = 0
            ' Exactly one row, the first one the SELECT returns, is removed per failed insert.
            If LogGet(cn, cmd, dr, DBName, TableName, "", Cnt) = True Then

                ' The reader is closed before the DELETE so the connection has no open reader when
                ' the next command runs.
                Where = "LogNo = " & Format(dr.GetInt32(0))
                dr.Close()
                If LogDelete(cn, cmd, dr, DBName, TableName, Where) = True Then

                    Dim JetEng As New JRO.JetEngine
                    Dim src As String
                    Dim dest As String
                    Dim dsource As String
                    Dim ddest As String
                    ' src is the log database file that DBOpen opened for database 5. dest is a
                    ' temporary compacted copy in the same folder, deleted again after use.
                    src = DBPath & "\" & "Velvomex5" & "." & Ext
                    dest = DBPath & "\" & "NewVelvomex5" & "." & Ext
                    dsource = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='<DB_PASSWORD>';Data Source=" & src
                    ddest = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='<DB_PASSWORD>';Data Source=" & dest
                    ' The connection is closed during compaction so the file is not in use. The
                    ' .lck lock taken by DBOpen stays held throughout.
                    cn.Close()
                    ' 移動先ファイルを削除
                    System.IO.File.Delete(dest)
                    ' データベースのコンパクト化で圧縮し、削除状態を解除
                    JetEng.CompactDatabase(dsource, ddest)
                    ' 圧縮したファイルを元のファイルとして上書き
                    System.IO.File.Copy(dest, src, True)
                    ' 圧縮されたDBを削除
                    System.IO.File.Delete(dest)
                    ' Reopened with the same connection string, so the caller's later DBClose
                    ' still finds and releases the lock.
                    cn.Open()
                    Try
                        If Fields = "" Then
                            cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " values(" & Values & ")", cn)
                        Else
                            cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " (" & Fields & ") values(" & Values & ")", cn)
                        End If
                        cmd.ExecuteNonQuery()

                        Return True
                    Catch
                        Return False
                    End Try
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same cursor behaviour as RecordGet, kept separately for the log table.
    ''' </summary>
    Function LogGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByRef RecCnt As Integer) As Boolean

        Try
            If RecCnt = 0 Then
                If Where = "" Then
                    cmd = New System.Data.OleDb.OleDbCommand("SELECT * FROM " & TableName, cn)
                Else
                    cmd = New System.Data.OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE " & Where, cn)
                End If
                dr = cmd.ExecuteReader()
            End If
            dr.Read()  ' 1レコード読み込み
            RecCnt = RecCnt + 1
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Unlike RecordDelete, an empty Where deletes every row of the table.
    ''' </summary>
    Function LogDelete(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String) As Boolean

        ' Deleteコマンド作成
        Try
            If Where <> "" Then
                cmd = New System.Data.OleDb.OleDbCommand("DELETE FROM " & TableName & " WHERE " & Where, cn)
            Else
                cmd = New System.Data.OleDb.OleDbCommand("DELETE FROM " & TableName, cn)
            End If
            ' Deleteコマンドの実行
            cmd.ExecuteNonQuery()

            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same count query as RecordCountGet, kept separately for the log table.
    ''' </summary>
    Function LogCountGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByRef RecordCount As Integer) As Boolean
        Dim SelectSQL As String

        Try
            SelectSQL = "SELECT COUNT(*) FROM "
            SelectSQL = SelectSQL & TableName
            If Where <> "" Then
                SelectSQL = SelectSQL & " WHERE " & Where
            End If
            cmd = New System.Data.OleDb.OleDbCommand(SelectSQL, cn)
            RecordCount = CInt(cmd.ExecuteScalar)
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Read-only flags are cleared across the whole tree first, because DirectoryInfo.Delete(True)
    ''' fails on read-only files.
    ''' </summary>
    Sub DeleteDirectory(ByVal dir As String)
        Dim di As New DirectoryInfo(dir)
        'すべてのファイルの読み込み専用属性をオフにする
        RemoveReadonlyAttribute(di)
        '削除する
        di.Delete(True)
    End Sub


    ''' <summary>
    ''' Walks the tree depth first. The directory itself, then each file in it, is set to Normal
    ''' when marked read-only, which also drops any other attribute bits; then each subdirectory is
    ''' handled the same way.
    ''' </summary>
    Public Shared Sub RemoveReadonlyAttribute(ByVal dirInfo As DirectoryInfo)
        '対象がReadOnly属性の場合は、ReadOnly属性を解除する
        If (dirInfo.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            dirInfo.Attributes = FileAttributes.Normal
        End If

        'ディレクトリ内のReadOnly属性を持つすべてのファイルについて、
        'ReadOnly属性を解除する
        Dim fi As FileInfo
        For Each fi In dirInfo.GetFiles()
            If (fi.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                fi.Attributes = FileAttributes.Normal
            End If
        Next fi

        'ディレクトリ内のすべてのディレクトリに対して、再帰的に呼び出す
        Dim di As DirectoryInfo
        For Each di In dirInfo.GetDirectories()
            RemoveReadonlyAttribute(di)
        Next di
    End Sub

    ''' <summary>
    ''' Fills the shared LogFile from the arguments, copying LogDataWk(1) through
    ''' LogDataWk(LogDataCount) into LogData1 onward. It then passes the record to LogSelectWrite on
    ''' cn2 with kind LogKind. A count above 10 copies only the first ten entries. A write failure
    ''' redirects to the error page, tagged with ErrCode.
    ''' </summary>
    Sub LogSelectInsert(ByVal UID As String, ByVal Name As String, ByVal LogKind As Integer, ByVal LogCode As String, ByVal LogDataCount As Integer, ByRef LogDataWk() As String, ByVal ErrCode As String)
        Dim Wcnt As Integer
        Dim Rcode As String

        ControlInfo = CType(Session("ControlInfo"), ControlInfo_STR)
        LogWkClear(LogFile)
        LogFile.LogDate = DateTime.Now
        LogFile.LogCode = LogCode
        LogFile.UID = UID
        LogFile.Name = Name
        ' A count of 0 or less leaves all ten data fields empty.
        If LogDataCount > 0 Then
            For Wcnt = 1 To LogDataCount
                Select Case Wcnt
                    Case 1
                        LogFile.LogData1 = LogDataWk(1)
                    Case 2
                        LogFile.LogData2 = LogDataWk(2)
                    Case 3
                        LogFile.LogData3 = LogDataWk(3)
                    Case 4
                        LogFile.LogData4 = LogDataWk(4)
                    Case 5
                        LogFile.LogData5 = LogDataWk(5)
                    Case 6
                        LogFile.LogData6 = LogDataWk(6)
                    Case 7
                        LogFile.LogData7 = LogDataWk(7)
                    Case 8
                        LogFile.LogData8 = LogDataWk(8)
                    Case 9
                        LogFile.LogData9 = LogDataWk(9)
                    Case 10
                        LogFile.LogData10 = LogDataWk(10)
                End Select
            Next Wcnt
        End If
        Rcode = ""
        LogSelectWrite(cn2, cmd2, dr2, ControlInfo, LogKind, LogFile, Rcode)

        If Rcode <> "" Then
            Select Case Rcode
                Case "2020"
                    Session("EMsg") = Session("Msg2020") & "(" & ErrCode & ")"
                Case "2021"
                    Session("EMsg") = Session("Msg2021") & "(" & ErrCode & ")"
                Case "2022"
                    Session("EMsg") = Session("Msg2022") & "(" & ErrCode & ")"
            End Select
            Response.Redirect("OtherError.aspx")
        End If
    End Sub


    ''' <summary>
    ''' The order must match MailSendValues; MailNo is not included.
    ''' </summary>
    Sub MailSendFields(ByRef Fields As String)
        Fields = "Kind, Sender, Subject, SDate, EDate, RAddr, DataNo"
    End Sub

    ''' <summary>
    ''' Kind and RAddr are quoted as given, while Sender and Subject go through SqlText. For
    ''' example, DataNo 7 gives: 'kind', 'sender', 'subject', the two quoted formatted dates,
    ''' 'addr', 7.
    ''' </summary>
    Sub MailSendValues(ByVal MailRequest_Data As MailRequest_STR, ByRef ValuesS As String)

        ValuesS = ""
        ValuesS = ValuesS & "'" & MailRequest_Data.Kind & "', "
        ValuesS = ValuesS & "'" & SqlText(MailRequest_Data.Sender) & "', "
        ValuesS = ValuesS & "'" & SqlText(MailRequest_Data.Subject) & "', "
        ValuesS = ValuesS & "'" & Format(MailRequest_Data.SDate) & "', "
        ValuesS = ValuesS & "'" & Format(MailRequest_Data.EDate) & "', "
        ValuesS = ValuesS & "'" & MailRequest_Data.RAddr & "', "
        ValuesS = ValuesS & Format(MailRequest_Data.DataNo)

    End Sub

    ''' <summary>
    ''' Starts the idle-check counter at 1 with an interval equal to NoActionTimeOut, then runs
    ''' CommonPrep once under phase 3061. ControlInfo must already be loaded, because it is read
    ''' here before CommonPrep reloads it from Session.
    ''' </summary>
    Sub TimerInit()
        Dim UID As String
        Dim LoginTime As Date
        Dim Rcode As String

        UID = Session("DBKey1")
        LoginTime = Session("DBKey2")
        TimerIntvl = ControlInfo.NoActionTimeOut           ' 監視時間(分単位)
        TimerValue = 1                      ' 初期値
        Session("TimerIntv") = TimerIntvl
        Session("TimerValue") = TimerValue
        CommonPrep(cn7, cmd7, dr7, UID, LoginTime, "3061")

    End Sub

    ''' <summary>
    ''' Advances the counter stored in Session on each call, and runs CommonPrep once the count
    ''' passes the interval, restarting at 1. With an interval of 3, the stored value goes 1, 2, 3;
    ''' the next call computes 4, which is more than 3, so it stores 1 and checks. It returns at
    ''' once until TimerInit has stored both values.
    ''' </summary>
    Sub TimerWatch()
        Dim UID As String
        Dim LoginTime As Date
        Dim ActionPhase As String
        Dim ALog As Boolean
        Dim ARead As Boolean
        Dim Rcode As String
        Dim Wint As Integer

        If Session("TimerIntv") = Nothing Then
            Exit Sub
        End If
        If Session("TimerValue") = Nothing Then
            Exit Sub
        End If
        TimerIntvl = Session("TimerIntv")
        TimerValue = Session("TimerValue")
        TimerValue = TimerValue + 1                       ' Timer値更新
        ' An interval of 0 never gets this far, because 0 compares equal to Nothing in the first
        ' check.
        If TimerValue > TimerIntvl Then
            Session("TimerValue") = 1
            UID = Session("DBKey1")
            LoginTime = Session("DBKey2")
            UserInfo = CType(Session("UserInfo"), UserInfo_STR)
            ControlInfo = CType(Session("ControlInfo"), ControlInfo_STR)
            CommonPrep(cn7, cmd7, dr7, UID, LoginTime, "3061")
        Else
            Session("TimerValue") = TimerValue
        End If

    End Sub

    ''' <summary>
    ''' Sends every request to the static offline page while LoginControl is on or ModeStatue is
    ''' off.
    ''' </summary>
    Sub OnlineCheck()

        ControlInfo = CType(Session("ControlInfo"), ControlInfo_STR)
        If ControlInfo.LoginControl = True Or ControlInfo.ModeStatue = False Then
            Response.Redirect("OfflineError.html")
        End If

    End Sub

    ''' <summary>
    ''' Copies first and deletes second, so the source is left in place if the copy throws.
    ''' </summary>
    Sub MoveDirectory(ByVal sourceDirName As String, ByVal destDirName As String)
        CopyDirectory(sourceDirName, destDirName)
        DeleteDirectory(sourceDirName)
    End Sub

    ''' <summary>
    ''' Copies a folder tree recursively, overwriting files of the same name. The source folder's
    ''' attributes are copied only when this call creates the destination folder.
    ''' </summary>
    Sub CopyDirectory(ByVal sourceDirName As String, ByVal destDirName As String)

        'コピー先のディレクトリがないときは作る
        If Not System.IO.Directory.Exists(destDirName) Then
            System.IO.Directory.CreateDirectory(destDirName)
            '属性もコピー
            System.IO.File.SetAttributes(destDirName, _
                System.IO.File.GetAttributes(sourceDirName))
        End If

        'コピー先のディレクトリ名の末尾に"\"をつける
        If destDirName(destDirName.Length - 1) <> System.IO.Path.DirectorySeparatorChar Then
            ' A trailing separator lets file names be appended directly; for example, out becomes
            ' out\ and then out\a.txt.
            destDirName = destDirName & System.IO.Path.DirectorySeparatorChar
        End If

        'コピー元のディレクトリにあるファイルをコピー
        Dim fileName As String
        ' Only files directly in sourceDirName are copied here, and the loop below handles each
        ' subfolder.
        For Each fileName In System.IO.Directory.GetFiles(sourceDirName)
            System.IO.File.Copy(fileName, destDirName & System.IO.Path.GetFileName(fileName), True)
        Next

        'コピー元のディレクトリにあるディレクトリについて、再帰的に呼び出す
        Dim sourceDir As String
        For Each sourceDir In System.IO.Directory.GetDirectories(sourceDirName)
            CopyDirectory(sourceDir, destDirName + System.IO.Path.GetFileName(sourceDir))
        Next
    End Sub
End Class
