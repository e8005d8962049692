' Runs a page for writing and sending a new message. The user chooses a sender name, subject,
' body, viewing period, reply method and addressees, and attaches files to send and files for
' replies. The working state lives on the master page: DataInfoPickUp, AddresseeEditTBL, and the
' SAttach and RAttach arrays with their counts. SessionSave copies that state into Session and
' SessionRecover reads it back around each postback and each trip to the addressee page, and the
' SendNew key tells Page_Load which restore path to take. ButtonSend_Click checks the form, then
' either calls SendProcess or parks the data and waits for ButtonOK_Click. SendProcess saves
' uploads under a time-based key folder, writes the message, attachment, addressee and optional
' mail-queue rows, logs the send and appends it to the send list; a database failure cleans the
' key folders, logs out and redirects, while an upload failure only cleans up and shows a message.
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class VelvoMexNew
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Rebuilt by ScreenRecover on each call and bound as the addressee grid's data source; it is a
    ''' field of the page instance, so it does not carry over between requests.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Row cursor used only while ScreenRecover fills dt.
    ''' </summary>
    Dim dr As DataRow

    '<<Buttonイベント>>
    '　>ログアウト処理
    Protected Sub ButtonLogout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLogout.Click
        ' Writes a logout log entry when the control settings ask for login and logout logging,
        ' then calls Master.Logout. Each failure maps the returned code to a Session message
        ' tagged with a location code and leaves for OtherError.aspx.
        Dim DBKey1 As String
        Dim DBKey2 As Date
        Dim EMsg As String
        EMsg = ""
        ' Reloaded from Session before LogLoginout is tested, as every handler on this page
        ' reloads the master-page state it reads.
        Master.ControlInfo = Session("ControlInfo")
        '<<ログ出力>>
        If Master.ControlInfo.LogLoginout = True Then
            Master.LogWkClear(Master.LogFile)
            Master.LogFile.LogDate = Now
            Master.LogFile.LogCode = "2002"
            Master.LogFile.UID = Master.UserInfo.UID
            Master.LogFile.Name = Master.UserInfo.Name
            Master.LogFile.LogData1 = Master.UserInfo.SCode
            EMsg = ""
            Master.LogSelectWrite(Master.cn2, Master.cmd2, Master.dr2, Master.ControlInfo, 1, Master.LogFile, EMsg)
            If EMsg <> "" Then
                ' Only codes 2020, 2021 and 2022 set a specific message. Any other non-empty code
                ' still redirects, but Session("EMsg") is left as it was.
                Select Case EMsg
                    Case "2020"
                        Session("EMsg") = Session("Msg2020") & "(" & "3030" & ")"
                    Case "2021"
                        Session("EMsg") = Session("Msg2021") & "(" & "3030" & ")"
                    Case "2022"
                        Session("EMsg") = Session("Msg2022") & "(" & "3030" & ")"
                End Select
                '<<その他画面遷移>>
                Response.Redirect("OtherError.aspx")
            End If
        End If
        ' The logout key pair is the user's ID from UserInfo and the DBKey2 date stored in
        ' Session.
        Master.UserInfo = Session("UserInfo")
        DBKey1 = Master.UserInfo.UID
        DBKey2 = Session("DBKey2")

        ' Uses the cn3 connection set. Codes 2014, 2019 and 2017 pick a message tagged 3031, and
        ' other non-empty codes redirect without changing the message.
        Master.Logout(Master.cn3, Master.cmd3, Master.dr3, DBKey1, DBKey2, EMsg)
        ' Response.Redirect ends the request, so neither branch returns to code after this
        ' handler.
        If EMsg <> "" Then
            Select Case EMsg
                Case "2014"
                    Session("EMsg") = Session("Msg2014") & "(" & "3031" & ")"
                Case "2019"
                    Session("EMsg") = Session("Msg2019") & "(" & "3031" & ")"
                Case "2017"
                    Session("EMsg") = Session("Msg2017") & "(" & "3031" & ")"
            End Select
            '<<その他画面遷移>>
            Response.Redirect("OtherError.aspx")
        Else
            '<<ログアウト画面遷移>>
            Response.Redirect("VelvoMexLogout.aspx")
        End If

    End Sub
    '　>戻る処理
    Protected Sub ButtonReturn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonReturn.Click
        ' Refreshes common state for location code 3024 through CommonPrep, resets the form and
        ' both attachment lists, then leaves for the sent-message list.
        Dim DBKey1 As String = Session("DBKey1")
        Dim DBKey2 As Date = Session("DBKey2")
        Master.UserInfo = Session("UserInfo")
        Master.ControlInfo = Session("ControlInfo")
        Master.CommonPrep(Master.cn3, Master.cmd3, Master.dr3, DBKey1, DBKey2, "3024")
        ' WkInit(False) resets the dates and DataInfoPickUp without adding sender names to
        ' DDLSender again.
        WkInit(False)
        '　添付ファイル関連領域初期化(表示ファイルリスト)
        DDLSAttach.Items.Clear()
        '　添付ファイル関連領域初期化(パス付きファイル名配列)
        ReDim Master.SAttachPath(1)
        ' The array is resized and then set to Nothing, so SAttachPath ends empty. SAttachCount
        ' must be reset with it, because every loop over the array runs from 1 to SAttachCount.
        Master.SAttachPath = Nothing
        Master.SAttachArray.Clear()
        '　添付ファイル数
        Master.SAttachCount = 0

        '　返信添付ファイル関連領域初期化(表示ファイルリスト)
        DDLRAttach.Items.Clear()
        '　返信添付ファイル関連領域初期化(パス付きファイル名配列)
        ReDim Master.RAttachPath(1)
        ' Same reset for the reply attachment path array; RAttachCount below keeps the loops over
        ' it from running.
        Master.RAttachPath = Nothing
        Master.RAttachArray.Clear()
        '　返信添付ファイル数
        Master.RAttachCount = 0
        ' With SendNew cleared, Page_Load takes its first-visit branch the next time this page
        ' opens.
        Session("SendNew") = Nothing
        Response.Redirect("VelvoMexSendList.aspx")
    End Sub

    '<<Pageイベント>>
    '　>読み込み時処理
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' No-cache keeps browsers from reusing a stored copy of the form.
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Master.ControlInfo = Session("ControlInfo")
        Master.UserInfo = Session("UserInfo")
        lblUID.Text = Master.UserInfo.UID
        lblName.Text = Master.UserInfo.Name
        ' With mail notification off in the control settings, both notification radio lists stay
        ' disabled. AllDisp applies the same rule when it unlocks the form.
        If Master.ControlInfo.MailNotice = False Then
            RBMailNotice.Enabled = False
            RBMailResRequest.Enabled = False
        End If
        ' ChkSect, stored as DataInfoPickUp.NonSave, is made visible only when DispControl is set;
        ' otherwise it keeps the visibility it already has.
        If Master.ControlInfo.DispControl Then
            ChkSect.Visible = True
        End If
        Dim EMsg As String
        ' AttachAllow chooses the attachment mode. 0 hides every send and reply attachment
        ' control, 1 asks IndSecGet about the user's section, and 2 leaves everything as shown.
        Select Case Session("AttachAllow")
            '　>添付ファイル無
            Case 0
                FileAttach.Visible = False
                ButtonSAttach.Visible = False
                DDLSAttach.Visible = False
                ButtonSAttachDel.Visible = False

                FileRAttach.Visible = False
                ButtonRAttach.Visible = False
                DDLRAttach.Visible = False
                ButtonRAttachDel.Visible = False
                ' Index 2 is the reply method that ButtonSend_Click rejects when there are no
                ' reply attachments, so it is disabled whenever attachments cannot be added.
                RBResponseMethod.Items(2).Enabled = False
                Label1.Visible = True
                Label3.Visible = True
                '　>条件付き添付ファイル
            Case 1
                EMsg = ""
                ' A False result counts as a failure: message 2029 tagged 4205 is stored, the user
                ' is logged out through the cn4 set, and the page redirects.
                If Master.IndSecGet(Master.cn2, Master.cmd2, Master.dr2, Master.UserInfo.SCode, Master.SectionDataWk, EMsg) = False Then
                    Session("EMsg") = Session("Msg2029") & "(" & "4205" & ")"
                    '<<この後ログアウトの流れ
                    Dim DBKey1 As String
                    Dim DBKey2 As Date
                    DBKey1 = Session("DBKey1")
                    DBKey2 = Session("DBKey2")
                    Master.Logout(Master.cn4, Master.cmd4, Master.dr4, DBKey1, DBKey2, EMsg)
                    '<<その他画面遷移>>
                    Response.Redirect("OtherError.aspx")
                Else
                    '<<セクション種類=03のものが1件も無い場合、添付無しとみなす>>
                    If EMsg = "" Then
                        FileAttach.Visible = False
                        ButtonSAttach.Visible = False
                        DDLSAttach.Visible = False
                        ButtonSAttachDel.Visible = False

                        FileRAttach.Visible = False
                        ButtonRAttach.Visible = False
                        DDLRAttach.Visible = False
                        ButtonRAttachDel.Visible = False
                        RBResponseMethod.Items(2).Enabled = False
                        Label1.Visible = True
                        Label3.Visible = True
                    End If
                End If
                '　>全て添付ファイル可
            Case 2
        End Select
        ' "Y" offers the no-expiry checkbox, and the tooltip then says the end date is ignored.
        ' This matches ButtonSend_Click, which skips all date checks when the box is ticked.
        If Session("InfiniteRead") = "Y" Then
            chkInfiniteRead.Visible = True
            CalendarERead.ToolTip = "閲覧期限を指定します。閲覧期限無しの場合、指定は無視されます。"
        Else
            chkInfiniteRead.Visible = False
            CalendarERead.ToolTip = "閲覧期限を指定します。"
        End If
        ' Nothing means a fresh visit, and "AddresseeChoose" means a return from
        ' VelvoMexAddressee.aspx. Any other value takes Case Else, and that includes the "Set"
        ' written at the end of every branch, so ordinary postbacks on this page go that way.
        If Session("SendNew") <> Nothing Then
            Select Case Session("SendNew")
                Case "AddresseeChoose"
                    '<<新規作成で宛先選択後>>
                    SessionRecover()
                    ScreenRecover()
                    ' Only this branch rebuilds DDLSender and both attachment drop-downs from the
                    ' restored data.
                    DDLRecover()
                    Session("SendNew") = "Set"
                Case Else
                    '<<SendList画面で送信完了後>>
                    '<<フィールド情報保存>>
                    DataInfoSave()
                    Session("DataInfoNew") = Master.DataInfoPickUp
                    SessionRecover()
                    ScreenRecover()
                    Session("SendNew") = "Set"
            End Select
        Else
            ' Fresh visit: starts the watch timer, empties both posted-file lists, and fills
            ' defaults and the sender list through WkInit(True). It then shows them and saves
            ' everything to Session as the baseline for later restores.
            Master.TimerInit()
            Master.SAttachArray.Clear()
            Master.RAttachArray.Clear()
            WkInit(True)
            ScreenRecover()
            SessionSave()
            Session("SendNew") = "Set"
            DDLSender.Focus()
        End If
    End Sub

    '　DataInfo(メール情報)(一部)セーブ
    Private Sub DataInfoSave()
        ' Copies the editable controls into DataInfoPickUp. UID, Name, Key, SendingDate and the
        ' attachment counts are left as they are.
        Master.DataInfoPickUp.Subject = txtSubject.Text                                     '<<メール件名
        Master.DataInfoPickUp.SenderName = DDLSender.SelectedValue                          '<<差出人名称
        Master.DataInfoPickUp.Message = txtMessage.Text                                     '<<メール内容
        Master.DataInfoPickUp.SRead = CalendarSRead.SelectedDate                            '<<閲覧期間(開始)
        Master.DataInfoPickUp.ERead = CalendarERead.SelectedDate                            '<<閲覧期間(終了)
        Master.DataInfoPickUp.WarningDate = CalendarWarningDate.SelectedDate                '<<警告開示日
        ' SelectedIndex 0 and 1 map to ResponseFlag 0 and 1. Any other index, including -1 for no
        ' selection, becomes 2.
        If RBResponseMethod.SelectedIndex = 0 Then                                           '<<返信方法
            Master.DataInfoPickUp.ResponseFlag = 0
        ElseIf RBResponseMethod.SelectedIndex = 1 Then
            Master.DataInfoPickUp.ResponseFlag = 1
        Else
            Master.DataInfoPickUp.ResponseFlag = 2
        End If
        Master.DataInfoPickUp.InfiniteRead = chkInfiniteRead.Checked                         '<<閲覧期限無しチェック
        Master.DataInfoPickUp.NonSave = ChkSect.Checked                                     '<<添付ファイル非保存
        ' Index 0 of each radio list means yes; index 1 or no selection means no.
        If RBMailNotice.SelectedIndex = 0 Then
            Master.DataInfoPickUp.MailNotice = True
        Else
            Master.DataInfoPickUp.MailNotice = False
        End If
        If RBMailResRequest.SelectedIndex = 0 Then
            Master.DataInfoPickUp.MailResRequest = True
        Else
            Master.DataInfoPickUp.MailResRequest = False
        End If
    End Sub

    '　DDL再設定
    Private Sub DDLRecover()
        ' Adds the user's name and, if present, the role as sender choices, then reselects the
        ' saved sender. It refills both attachment drop-downs in array order, so drop-down
        ' position i-1 matches SAttachPath(i) and SAttachArray(i-1).
        Dim i As Integer
        With Master
            DDLSender.Items.Add(Master.UserInfo.Name)
            If Master.UserInfo.Role <> "" Then
                DDLSender.Items.Add(Master.UserInfo.Role)
            End If
            ' The saved SenderName must equal one of the entries just added.
            DDLSender.SelectedValue = .DataInfoPickUp.SenderName
            If .SAttachCount > 0 Then
                For i = 1 To .SAttachCount
                    DDLSAttach.Items.Add(.SAttachPath(i).FullPath)
                Next i
            End If
            If .RAttachCount > 0 Then
                For i = 1 To .RAttachCount
                    DDLRAttach.Items.Add(.RAttachPath(i).FullPath)
                Next i
            End If
        End With
    End Sub

    '　初期処理
    Private Sub WkInit(ByVal SW As Boolean)
        '　>閲覧期間(開始)カレンダー項目
        CalendarSRead.TodaysDate = Now
        ' Defaults: the start is today, the end is one month later, and the warning day is five
        ' days before the end. AddMonths clamps to the last day of a shorter month, so a start on
        ' the 31st can end on the 30th or earlier.
        CalendarSRead.SelectedDate = CalendarSRead.TodaysDate
        '　>閲覧期間(終了)カレンダー項目
        CalendarERead.TodaysDate = CalendarSRead.TodaysDate.AddMonths(1)
        CalendarERead.SelectedDate = CalendarERead.TodaysDate
        '　>警告表示日カレンダー項目
        CalendarWarningDate.TodaysDate = CalendarERead.TodaysDate.AddDays(-5)
        CalendarWarningDate.SelectedDate = CalendarWarningDate.TodaysDate
        '　>DataInfo項目
        Master.DataInfoPickUp.Subject = ""
        ' Resets DataInfoPickUp field by field. SW is True only from Page_Load's first-visit
        ' branch; ButtonReturn_Click and ButtonOK_Click pass False and leave DDLSender as it is.
        Master.DataInfoPickUp.UID = Master.UserInfo.UID
        Master.DataInfoPickUp.Name = Master.UserInfo.Name
        If SW Then
            DDLSender.Items.Add(Master.UserInfo.Name)
            If Master.UserInfo.Role <> "" Then
                DDLSender.Items.Add(Master.UserInfo.Role)
            End If
        End If

        '　差出人名称
        Master.DataInfoPickUp.SenderName = Master.UserInfo.Name
        Master.DataInfoPickUp.SendingDate = Now
        Master.DataInfoPickUp.Message = ""
        Master.DataInfoPickUp.SRead = CalendarSRead.SelectedDate
        Master.DataInfoPickUp.ERead = CalendarERead.SelectedDate
        Master.DataInfoPickUp.WarningDate = CalendarWarningDate.SelectedDate
        Master.DataInfoPickUp.ResponseFlag = 0
        Master.DataInfoPickUp.AttachCount = 0
        Master.DataInfoPickUp.RAttachCount = 0
        Master.DataInfoPickUp.DelMark = False
        Master.DataInfoPickUp.InfiniteRead = False
        Master.DataInfoPickUp.Key = ""
        Master.DataInfoPickUp.NonSave = False
        Master.DataInfoPickUp.MailNotice = False
        Master.DataInfoPickUp.MailResRequest = False
        Master.DataInfoPickUp.DelCheck = ""
        Master.DataInfoPickUp.Warn = ""
        '　>アドレス編集情報項目
        Master.AddresseeEditCount = 0
        ' The table is left as Nothing along with a zero count. Loops elsewhere run from 1 to
        ' AddresseeEditCount, so a zero count keeps them from touching it.
        ReDim Master.AddresseeEditTBL(1)
        Master.AddresseeEditTBL = Nothing
        '　>添付ファイル項目
        Master.SAttachCount = 0
        Master.RAttachCount = 0
    End Sub

    '　Sessionデータセーブ
    Private Sub SessionSave()
        ' Starts with DataInfoSave, so every call first pulls the current control values into
        ' DataInfoPickUp. Handlers call it on entry to keep what the user typed.
        DataInfoSave()
        Session("DataInfoNew") = Master.DataInfoPickUp                   '<<フィールド情報(メール情報)
        Session("AddresseeEditCount") = Master.AddresseeEditCount        '<<宛先編集数
        If Master.AddresseeEditCount > 0 Then
            Session("AddresseeEdit") = Master.AddresseeEditTBL           '<<宛先編集領域
        Else
            Session("AddresseeEdit") = Nothing           '<<宛先編集領域（件数が無い場合、空にしておかないと正しく反映されないことがあった）
        End If
        Session("SAttachCount") = Master.SAttachCount                    '<<添付ファイル数
        ' The path array and posted-file list are stored only when the count is positive, and with
        ' zero both keys are cleared. This pairs with SessionRecover, which reads them only for a
        ' positive count.
        If Master.SAttachCount > 0 Then
            Session("SAttachPath") = Master.SAttachPath
            Session("SAttachArray") = Master.SAttachArray
        Else
            Session("SAttachPath") = Nothing
            Session("SAttachArray") = Nothing
        End If
        Session("RAttachCount") = Master.RAttachCount                    '<<添付ファイル数
        If Master.RAttachCount > 0 Then
            Session("RAttachPath") = Master.RAttachPath
            Session("RAttachArray") = Master.RAttachArray
        Else
            Session("RAttachPath") = Nothing
            Session("RAttachArray") = Nothing
        End If
    End Sub

    '　セッション回復
    Private Sub SessionRecover()
        ' Reverses SessionSave. Tables are restored only for positive counts, so a zero count
        ' leaves the master page's current table or array untouched.
        Master.DataInfoPickUp = Session("DataInfoNew")                                  '<<フィールド情報(メール情報)
        Master.AddresseeEditCount = Session("AddresseeEditCount")                       '<<宛先編集数
        If Master.AddresseeEditCount > 0 Then
            ' The ReDim is replaced at once by the Session array, so afterwards the table has
            ' whatever length was saved.
            ReDim Master.AddresseeEditTBL(Master.AddresseeEditCount)                    '<<宛先編集領域初期化
            Master.AddresseeEditTBL = Session("AddresseeEdit")                          '<<宛先編集領域回復
        End If
        Master.SAttachCount = Session("SAttachCount")                                   '<<添付ファイル数
        If Master.SAttachCount > 0 Then
            ReDim Master.SAttachPath(Master.SAttachCount)
            Master.SAttachPath = Session("SAttachPath")
            Master.SAttachArray = Session("SAttachArray")
        End If
        Master.RAttachCount = Session("RAttachCount")                                   '<<添付ファイル数
        If Master.RAttachCount > 0 Then
            ReDim Master.RAttachPath(Master.RAttachCount)
            Master.RAttachPath = Session("RAttachPath")
            Master.RAttachArray = Session("RAttachArray")
        End If
    End Sub

    '　画面再表示
    Private Sub ScreenRecover()
        ' Pushes DataInfoPickUp back into the controls and rebuilds the addressee grid from
        ' AddresseeEditTBL.
        Dim i As Integer
        Dim Sequence As String
        Dim SCode As String
        With Master
            '　>フィールド情報(メール情報)
            DDLSender.Text = .DataInfoPickUp.SenderName                             '<<差出人名称
            txtSubject.Text = .DataInfoPickUp.Subject                               '<<メール件名
            txtMessage.Text = .DataInfoPickUp.Message                               '<<メール内容
            ' A ResponseFlag outside 0 to 2 leaves the radio selection unchanged.
            Select Case .DataInfoPickUp.ResponseFlag                                 '<<返信方法
                Case 0
                    RBResponseMethod.SelectedIndex = 0
                Case 1
                    RBResponseMethod.SelectedIndex = 1
                Case 2
                    RBResponseMethod.SelectedIndex = 2
            End Select
            ' Each calendar gets both its today marker and its selection set to the stored date,
            ' so it opens on that date's month.
            CalendarSRead.TodaysDate = .DataInfoPickUp.SRead                        '<<閲覧期間(開始)
            CalendarSRead.SelectedDate = CalendarSRead.TodaysDate
            CalendarERead.TodaysDate = .DataInfoPickUp.ERead                        '<<閲覧期間(終了)
            CalendarERead.SelectedDate = CalendarERead.TodaysDate
            CalendarWarningDate.TodaysDate = .DataInfoPickUp.WarningDate            '<<警告開示日
            CalendarWarningDate.SelectedDate = CalendarWarningDate.TodaysDate
            chkInfiniteRead.Checked = .DataInfoPickUp.InfiniteRead                  '<<閲覧期限無しチェック
            ChkSect.Checked = .DataInfoPickUp.NonSave                               '<<添付ファイル非保存
            If .DataInfoPickUp.MailNotice Then                                      '<<メール通知要
                RBMailNotice.SelectedIndex = 0
            Else
                RBMailNotice.SelectedIndex = 1
            End If
            If .DataInfoPickUp.MailResRequest Then                                  '<<必須
                RBMailResRequest.SelectedIndex = 0
            Else
                RBMailResRequest.SelectedIndex = 1
            End If
        End With
        '-----------------------------------------------------------------------------------------
        '　>宛先編集GV(GridView)データテーブル編集
        dt = New DataTable
        ' Three string columns feed the grid: section text, addressee name text and the deletion
        ' marker.
        With dt.Columns
            .Add(New DataColumn("Section", GetType(String)))                        '<<所属Section
            .Add(New DataColumn("Name", GetType(String)))                           '<<名称
            .Add(New DataColumn("Del", GetType(String)))                            '<<削除フラグ
        End With
        With Master
            If .AddresseeEditCount > 0 Then
                ' Sequence and SCode hold the optional prefixes. With DispSCode = "Y", code A10
                ' and section Dept, the first column reads "(A10) Dept". With DispUID = "Y", the
                ' second column is prefixed with "(UID) " in the same way.
                Sequence = ""
                SCode = ""
                For i = 1 To .AddresseeEditCount
                    dr = dt.NewRow
                    If Session("DispSCode") = "Y" Then
                        Sequence = "(" & .AddresseeEditTBL(i).SCode & ") "
                    End If
                    If Session("DispUID") = "Y" Then
                        SCode = "(" & .AddresseeEditTBL(i).UID & ") "
                    End If
                    dr(0) = Sequence & .AddresseeEditTBL(i).SName
                    dr(1) = SCode & .AddresseeEditTBL(i).Name
                    ' DelCheck is either empty or holds the marker that GV_RowCommand writes.
                    dr(2) = .AddresseeEditTBL(i).DelCheck
                    dt.Rows.Add(dr)
                Next i
            Else
                ' With no addressees, one blank row is bound so the grid still renders a row.
                dr = dt.NewRow
                dr(0) = ""
                dr(1) = ""
                dr(2) = ""
                dt.Rows.Add(dr)
            End If
        End With
        With GV
            '<<データテーブルをデータソースに設定
            .DataSource = dt
            '<<バインド
            .DataBind()
        End With
        ' Cell 3 is where GV_RowCommand shows the deletion marker. Clearing it and cell 2 keeps
        ' the placeholder row free of any text from those grid columns.
        If Master.AddresseeEditCount <= 0 Then
            GV.Rows(0).Cells(2).Text = ""
            GV.Rows(0).Cells(3).Text = ""
        End If
    End Sub

    '　>宛先選択ボタン押下処理
    Protected Sub ButtonAddressee_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAddressee.Click
        ' Saves the form, refreshes common state for code 3024 and saves again. It then sets
        ' SendNew so that Page_Load restores through DDLRecover when the user returns.
        SessionSave()

        Dim DBKey1 As String = Session("DBKey1")
        Dim DBKey2 As Date = Session("DBKey2")
        Master.UserInfo = Session("UserInfo")
        Master.ControlInfo = Session("ControlInfo")
        Master.CommonPrep(Master.cn3, Master.cmd3, Master.dr3, DBKey1, DBKey2, "3024")

        SessionSave()
        Session("SendNew") = "AddresseeChoose"
        ' AddresseePrep is switched to "Return" only when it already holds a value; on a first
        ' trip it stays Nothing.
        If Session("AddresseePrep") <> Nothing Then
            Session("AddresseePrep") = "Return"
        End If
        Response.Redirect("VelvoMexAddressee.aspx")
    End Sub

    '　>削除ボタン押下処理
    Protected Sub ButtonDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDel.Click
        ' Compacts AddresseeEditTBL in place and keeps the entries whose DelCheck is empty, in
        ' their original order. For example, five entries with the 2nd and 4th marked leave
        ' entries 1, 3 and 5 in slots 1 to 3, with a count of 3.
        Dim AddresseeDelWrite As Integer
        ' Page_Load has already run SessionRecover on this postback, so the table compacted here
        ' is the one from Session, including marks toggled by GV_RowCommand.
        SessionSave()
        Dim DBKey1 As String = Session("DBKey1")
        Dim DBKey2 As Date = Session("DBKey2")
        Dim i As Integer

        With Master
            .UserInfo = Session("UserInfo")
            .ControlInfo = Session("ControlInfo")
            .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3025")

            '<<削除実体化(宛先)>>
            AddresseeDelWrite = 0
            If .AddresseeEditCount > 0 Then
                For i = 1 To .AddresseeEditCount
                    If .AddresseeEditTBL(i).DelCheck = "" Then
                        AddresseeDelWrite = AddresseeDelWrite + 1
                        ' The write index never passes the read index, so copying forward never
                        ' overwrites an entry that has not been read yet. Slots beyond the new
                        ' count keep old entries, which the count hides.
                        .AddresseeEditTBL(AddresseeDelWrite) = .AddresseeEditTBL(i)
                    End If
                Next i
            End If
            .AddresseeEditCount = AddresseeDelWrite
            SessionSave()
        End With
        ' ScreenRecover rebinds the grid from the compacted table.
        ScreenRecover()

    End Sub

    '　>添付ボタン押下処理
    Protected Sub ButtonSAttach_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSAttach.Click
        ' Adds the chosen file to the send list unless the same full path or the same bare file
        ' name is already there; both checks exit without a message. The name is the text after
        ' the last backslash. For "C:\dir\a.txt" (length 12), the backward scan finds the
        ' backslash at position 7, so Spos is 8 and the name is "a.txt".
        Dim TotalPreparWrite As Integer
        Dim TmpFName As String
        Dim Length As Integer
        Dim Spos As Integer
        Dim i As Integer
        SessionSave()

        Try
            ' An empty Value means no file was chosen, and nothing changes.
            If FileAttach.Value = "" Then
                Exit Sub
            End If
            With Master
                If .SAttachCount > 0 Then
                    For TotalPreparWrite = 1 To .SAttachCount
                        '<<同一ファイル存在>>
                        If .SAttachPath(TotalPreparWrite).FullPath = FileAttach.Value Then
                            Exit Sub
                        End If
                        '<<先頭が異なるが同名ファイル存在>>
                        Length = FileAttach.Value.Length
                        ' Spos starts at 1, so a value with no backslash is taken whole as the
                        ' name.
                        Spos = 1
                        For i = 1 To Length
                            If Mid(FileAttach.Value, Length - i + 1, 1) = "\" Then
                                Spos = Length - i + 2
                                Exit For
                            End If
                        Next i
                        TmpFName = Mid(FileAttach.Value, Spos, Length - Spos + 1)
                        ' A matching bare name blocks the add even from a different folder,
                        ' because SendProcess saves every file of a message into one folder by
                        ' bare name.
                        If .SAttachPath(TotalPreparWrite).Name = TmpFName Then
                            Exit Sub
                        End If
                    Next TotalPreparWrite
                End If
                ' The count grows first and the array is sized to match it, keeping the 1-based
                ' layout with slot 0 unused; the first add starts a fresh array.
                .SAttachCount = .SAttachCount + 1
                If .SAttachCount = 1 Then
                    ReDim .SAttachPath(.SAttachCount)
                Else
                    ReDim Preserve .SAttachPath(.SAttachCount)
                End If
                .SAttachPath(.SAttachCount).FullPath = FileAttach.Value
                Length = FileAttach.Value.Length
                Spos = 1
                For i = 1 To Length
                    If Mid(FileAttach.Value, Length - i + 1, 1) = "\" Then
                        Spos = Length - i + 2
                        Exit For
                    End If
                Next i
                .SAttachPath(.SAttachCount).Name = Mid(FileAttach.Value, Spos, Length - Spos + 1)
                ' The input control itself is kept so that SendProcess can later save its
                ' PostedFile. Its position in SAttachArray matches the drop-down position that
                ' ButtonSAttachDel_Click removes by.
                .SAttachArray.Add(FileAttach)
                DDLSAttach.Items.Add(Master.SAttachPath(.SAttachCount).FullPath)
                SessionSave()
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ButtonSAttach_Click, applied to FileRAttach, RAttachPath, RAttachArray,
    ''' RAttachCount and DDLRAttach for the reply attachment list.
    ''' </summary>
    Protected Sub ButtonRAttach_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRAttach.Click
        Dim TotalPreparWrite As Integer
        Dim TmpFName As String
        Dim Length As Integer
        Dim Spos As Integer
        Dim i As Integer
        SessionSave()

        Try
            If FileRAttach.Value = "" Then
                Exit Sub
            End If
            With Master
                If .RAttachCount > 0 Then
                    For TotalPreparWrite = 1 To .RAttachCount
                        '<<同一ファイル存在>>
                        If .RAttachPath(TotalPreparWrite).FullPath = FileRAttach.Value Then
                            Exit Sub
                        End If
                        '<<先頭が異なるが同名ファイル存在>>
                        Length = FileRAttach.Value.Length
                        Spos = 1
                        For i = 1 To Length
                            If Mid(FileRAttach.Value, Length - i + 1, 1) = "\" Then
                                Spos = Length - i + 2
                                Exit For
                            End If
                        Next i
                        TmpFName = Mid(FileRAttach.Value, Spos, Length - Spos + 1)
                        ' As with send files, a matching bare name blocks the add, because reply
                        ' files are also saved into one folder by name.
                        If .RAttachPath(TotalPreparWrite).Name = TmpFName Then
                            Exit Sub
                        End If
                    Next TotalPreparWrite
                End If
                .RAttachCount = .RAttachCount + 1
                If .RAttachCount = 1 Then
                    ReDim .RAttachPath(.RAttachCount)
                Else
                    ReDim Preserve .RAttachPath(.RAttachCount)
                End If
                .RAttachPath(.RAttachCount).FullPath = FileRAttach.Value
                Length = FileRAttach.Value.Length
                Spos = 1
                For i = 1 To Length
                    If Mid(FileRAttach.Value, Length - i + 1, 1) = "\" Then
                        Spos = Length - i + 2
                        Exit For
                    End If
                Next i
                .RAttachPath(.RAttachCount).Name = Mid(FileRAttach.Value, Spos, Length - Spos + 1)
                .RAttachArray.Add(FileRAttach)
                DDLRAttach.Items.Add(Master.RAttachPath(.RAttachCount).FullPath)
                SessionSave()
            End With
        Catch
        End Try
    End Sub

    '　>添付削除ボタン押下処理
    Protected Sub ButtonSAttachDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSAttachDel.Click
        ' Removes the selected file from the posted-file list by position and from SAttachPath by
        ' matching full path. It then compacts the path array and trims it to the new count.
        Dim Sweep As Integer
        Dim TotalPreparDel As Integer
        Dim TmpPath As String
        SessionSave()

        With Master
            If .SAttachCount <= 0 Then
                Exit Sub
            End If
            ' RemoveAt uses the drop-down index, which depends on DDLSAttach and SAttachArray
            ' having been filled in the same order. It must run before the item is removed from
            ' the drop-down.
            .SAttachArray.RemoveAt(DDLSAttach.SelectedIndex)
            TmpPath = DDLSAttach.SelectedItem.Text
            DDLSAttach.Items.Remove(TmpPath)
            TotalPreparDel = 0
            ' Every path equal to the selected text is dropped. Duplicates cannot exist, because
            ' ButtonSAttach_Click refuses a full path already in the list.
            For Sweep = 1 To .SAttachCount
                If .SAttachPath(Sweep).FullPath <> TmpPath Then
                    TotalPreparDel = TotalPreparDel + 1
                    .SAttachPath(TotalPreparDel) = .SAttachPath(Sweep)
                End If
            Next Sweep
            ' ReDim Preserve keeps slots 0 to TotalPreparDel. With nothing left, only slot 0
            ' remains and the count is 0.
            ReDim Preserve .SAttachPath(TotalPreparDel)
            .SAttachCount = TotalPreparDel
            SessionSave()
        End With
    End Sub

    '　>返信用添付削除ボタン押下処理
    Protected Sub ButtonRAttachDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRAttachDel.Click
        ' Mirrors ButtonSAttachDel_Click for the reply attachment drop-down, posted-file list and
        ' path array.
        Dim Sweep As Integer
        Dim TotalPreparDel As Integer
        Dim TmpPath As String
        SessionSave()

        With Master
            If .RAttachCount <= 0 Then
                Exit Sub
            End If
            .RAttachArray.RemoveAt(DDLRAttach.SelectedIndex)
            TmpPath = DDLRAttach.SelectedItem.Text
            DDLRAttach.Items.Remove(TmpPath)
            TotalPreparDel = 0
            For Sweep = 1 To .RAttachCount
                If .RAttachPath(Sweep).FullPath <> TmpPath Then
                    TotalPreparDel = TotalPreparDel + 1
                    .RAttachPath(TotalPreparDel) = .RAttachPath(Sweep)
                End If
            Next Sweep
            ReDim Preserve .RAttachPath(TotalPreparDel)
            .RAttachCount = TotalPreparDel
            SessionSave()
        End With
    End Sub

    '　>宛先削除マーク切替処理
    Protected Sub GV_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles GV.RowCommand
        ' CommandArgument is the row's index on the current grid page. The table slot adds the
        ' page offset and 1 for the 1-based table; for example, row 2 at PageIndex 3 with PageSize
        ' 10 gives slot 33.
        Dim index As Integer = Convert.ToInt32(e.CommandArgument)
        Dim row As GridViewRow = GV.Rows(index)
        ' ページ番号とページサイズから宛先編集領域の位置を計算します。
        Dim TblIndex As Integer = (GV.PageIndex * GV.PageSize) + index + 1
        Select Case e.CommandName
            Case "Del"
                ' Toggles the mark: an empty DelCheck gets the marker and a marked one is emptied.
                ' The grid cell is updated directly, and ButtonDel_Click later removes the marked
                ' entries.
                If Master.AddresseeEditTBL(TblIndex).DelCheck = "" Then
                    Master.AddresseeEditTBL(TblIndex).DelCheck = "削除"
                    GV.Rows(index).Cells(3).Text = "削除"
                Else
                    Master.AddresseeEditTBL(TblIndex).DelCheck = ""
                    GV.Rows(index).Cells(3).Text = ""
                End If
                ' Only the table goes back to Session, since a toggle does not change the count.
                Session("AddresseeEdit") = Master.AddresseeEditTBL
        End Select
    End Sub

    '　>送信ボタン押下処理
    Protected Sub ButtonSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSend.Click
        ' Checks the form and rebuilds DataInfoPickUp from the controls, then either sends at once
        ' or asks for confirmation.
        Dim DBKey1 As String = Session("DBKey1")
        Dim DBKey2 As Date = Session("DBKey2")
        Master.UserInfo = Session("UserInfo")
        Master.ControlInfo = Session("ControlInfo")

        With Master
            .EMsg = ""
            ' An empty addressee list stops here with message E009 shown in red.
            If .AddresseeEditCount <= 0 Then
                Master.EMsg = Session("MsgE009")
                lblSendMsg.Text = Master.EMsg
                lblSendMsg.ForeColor = System.Drawing.Color.Red
                lblSendMsg.Visible = True
                Exit Sub
            End If

            '<<フィールド初期化(メイン情報)>>
            Master.DataInfoPickUp = Nothing
            ' Every field is rebuilt from the controls here rather than taken from the Session
            ' copy.
            .DataInfoPickUp.Subject = txtSubject.Text                                   '<<メール件名
            .DataInfoPickUp.UID = DBKey1                                                '<<ユーザーID
            .DataInfoPickUp.Name = Master.UserInfo.Name                                 '<<ユーザー名称
            .DataInfoPickUp.SenderName = DDLSender.SelectedItem.Text                    '<<差出人名称
            .DataInfoPickUp.SendingDate = Now                                           '<<送信日
            .DataInfoPickUp.Message = txtMessage.Text                                   '<<メール内容
            ' .Date drops the time of day, so the comparisons below work by day.
            .DataInfoPickUp.SRead = CalendarSRead.SelectedDate.Date                     '<<閲覧期間(開始)
            .DataInfoPickUp.ERead = CalendarERead.SelectedDate.Date                     '<<閲覧期間(終了)
            .DataInfoPickUp.WarningDate = CalendarWarningDate.SelectedDate.Date         '<<警告開示日
            ' Without no-expiry, the start must not be after the end, and the warning day must lie
            ' between start and end. The end must also not exceed the limit: with TimeLimit 30, an
            ' end 29 days from today passes and one 30 days from today fails.
            If chkInfiniteRead.Checked = False Then
                If .DataInfoPickUp.SRead.Date > .DataInfoPickUp.ERead.Date _
                  Or .DataInfoPickUp.SRead > .DataInfoPickUp.WarningDate _
                  Or .DataInfoPickUp.WarningDate > .DataInfoPickUp.ERead _
                  Or Now.AddDays(Master.ControlInfo.TimeLimit - 1) < .DataInfoPickUp.ERead Then
                    Master.EMsg = Session("MsgE008")
                    lblSendMsg.Text = Master.EMsg
                    lblSendMsg.ForeColor = System.Drawing.Color.Red
                    lblSendMsg.Visible = True
                    Exit Sub
                End If
            End If
            ' SelectedValue "0", "1" and "2" map to ResponseFlag; any other value leaves
            ' ResponseFlag as the reset left it.
            Select Case RBResponseMethod.SelectedValue
                Case "0" : .DataInfoPickUp.ResponseFlag = 0                                 '<<返信方法
                Case "1" : .DataInfoPickUp.ResponseFlag = 1
                Case "2" : .DataInfoPickUp.ResponseFlag = 2
            End Select
            .DataInfoPickUp.AttachCount = Master.SAttachCount
            .DataInfoPickUp.RAttachCount = Master.RAttachCount
            .DataInfoPickUp.DelMark = False
            .DataInfoPickUp.InfiniteRead = chkInfiniteRead.Checked                         '<<閲覧期限無しチェック
            .DataInfoPickUp.NonSave = ChkSect.Checked                                   '<<添付ファイル非保存
            .DataInfoPickUp.MailResRequest = False
            ' A response request is stored only when a reply method other than 0 is chosen and the
            ' first response-request option is selected.
            If .DataInfoPickUp.ResponseFlag <> 0 And RBMailResRequest.SelectedIndex = 0 Then                            '<<必須(メール情報)
                .DataInfoPickUp.MailResRequest = True
            End If
            .DataInfoPickUp.MailNotice = False
            If RBMailNotice.SelectedIndex = 0 Then
                .DataInfoPickUp.MailNotice = True
            End If

            '-----------------------------------------------------------------------------------------
            '　>返信形式が返信添付メールによる応答の時、添付が無い場合は警告
            If (.DataInfoPickUp.ResponseFlag = 2 And .RAttachCount <= 0) Then
                .EMsg = Session("MsgE004")
                lblSendMsg.Text = .EMsg
                lblSendMsg.ForeColor = System.Drawing.Color.Red
                lblSendMsg.Visible = True
            Else
                '　送信継続キーセット、フィールド退避
                Session("Emsg") = .EMsg
                ' SendContinue True in Session tells ButtonOK_Click to resume sending instead of
                ' resetting the form.
                .SendContinue = True
                Session("SendContinue") = .SendContinue
                ' Reply files exist but the chosen method does not use them. The data is parked in
                ' Session and the form is locked until OK or Cancel. OK sends without those files,
                ' since SendProcess saves reply files only for method 2.
                If (.DataInfoPickUp.ResponseFlag <> 2 And .RAttachCount > 0) Then
                    '<<この後, 添付ファイル送信処理を行うので, 一旦フィールドを退避させておく>>
                    Session("DataInfoPickUp") = .DataInfoPickUp
                    .EMsg = Session("MsgW002")
                    AllDisp(False)
                    lblSendMsg.Text = .EMsg
                    lblSendMsg.ForeColor = System.Drawing.Color.Red
                    lblSendMsg.Visible = True
                    ButtonOK.Visible = True
                    ButtonCancel.Visible = True
                Else
                    ' No confirmation is needed, so the send runs at once.
                    SendProcess()
                End If
            End If
        End With
    End Sub

    '　送信処理
    Private Sub SendProcess()

        ' Runs a fixed sequence: save the uploads, write the message and read it back for its
        ' DataNo, then write attachment rows and copy the key folder to a DataNo folder. Next come
        ' one addressee row per recipient with optional mail-queue rows, closing the connections,
        ' the log entry, the form reset and the send-list append.
        Dim pathbase As String
        Dim Key As String
        Dim Filename As String
        Dim E1 As Exception
        Dim E2 As Exception
        Dim Sweep As Integer
        Dim ErrSW As Boolean
        Dim TmpDir As String

        Dim DBKey1 As String = Session("DBKey1")
        Dim DBKey2 As Date = Session("DBKey2")
        Dim EMsg As String

        ' Code 3027 marks this step for CommonPrep. DBKey1 is also the suffix of the key below and
        ' the message's UID set in ButtonSend_Click.
        Master.CommonPrep(Master.cn3, Master.cmd3, Master.dr3, DBKey1, DBKey2, "3027")

        '<<現在日時からユニークなキーを生成>>
        Key = Now.Year.ToString("0000") & Now.Month.ToString("00") & Now.Day.ToString("00") & Now.Hour.ToString("00") & Now.Minute.ToString("00") & Now.Second.ToString("00") & "_" & DBKey1


        ' Key is the local time as fourteen digits, year through second, followed by an underscore
        ' and DBKey1. Two sends by the same user within one second produce the same key and
        ' folder.
        With Master
            '　エラーメッセージステーション初期化
            .EMsg = Session("EMsg")

            '<<添付ファイル処理(送信添付)>>
            ErrSW = False
            ' Each posted send file is saved by bare name under DBPath\SAttachSave\Key. A failed
            ' save sets ErrSW and the E003 message naming the file, and the loop goes on with the
            ' remaining files.
            If .SAttachCount > 0 Then
                pathbase = Session("DBPath") & "\SAttachSave\" & Key
                System.IO.Directory.CreateDirectory(pathbase)
                For Each AFdata As HtmlControls.HtmlInputFile In .SAttachArray
                    Try
                        Filename = System.IO.Path.GetFileName(AFdata.PostedFile.FileName)
                        AFdata.PostedFile.SaveAs(pathbase & "\" & Filename)
                    Catch E1
                        ErrSW = True
                        Filename = System.IO.Path.GetFileName(AFdata.PostedFile.FileName)
                        .EMsg = Session("MsgE003") & "(" & Filename & ")"
                    End Try
                Next
            End If

            ' Reply files are saved only when no send file failed and the reply method is 2.
            If ErrSW = False Then
                '<<添付ファイル処理(返信添付)>>
                If .DataInfoPickUp.ResponseFlag = 2 Then
                    '　>返信用ファイルがあるとき
                    If .RAttachCount > 0 Then
                        pathbase = Session("DBPath") & "\RAttachSave\" & Key
                        System.IO.Directory.CreateDirectory(pathbase)
                        For Each AFdata As HtmlControls.HtmlInputFile In .RAttachArray
                            Try
                                Filename = System.IO.Path.GetFileName(AFdata.PostedFile.FileName)
                                AFdata.PostedFile.SaveAs(pathbase & "\" & Filename)
                            Catch E2
                                ErrSW = True
                                Filename = System.IO.Path.GetFileName(AFdata.PostedFile.FileName)
                                .EMsg = Session("MsgE003") & "(" & Filename & ")"
                            End Try
                        Next
                    End If
                End If
            End If

            ' From here, each failure deletes both key folders and stores a message tagged with
            ' its location code. It then logs out through the cn4 set and redirects, which ends
            ' the request.
            If ErrSW = False Then
                ' This preset is the text ErrorSweep puts on the label if a later step fails.
                .EMsg = Session("MsgE006")
                .DataInfoPickUp.SendingDate = Now
                .DataInfoPickUp.Key = Key
                EMsg = ""
                ' cn3 carries the message and attachment writes and is the last connection closed.
                If .DBOpen(.cn3, "VelvoMex3") = False Then
                    ErrorSweep(Key)
                    Session("EMsg") = Session("Msg3001") & "(" & "3028" & ")"
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                    '<<その他画面表示>>
                    Response.Redirect("OtherError.aspx")
                End If
                .DataInfoWrite(.cn3, .cmd3, .dr3, .DataInfoPickUp, EMsg)
                If EMsg <> "" Then
                    ErrorSweep(Key)
                    Session("EMsg") = Session("Msg3013") & "(" & "3028" & ")"
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                    '<<その他画面表示>>
                    Response.Redirect("OtherError.aspx")
                End If
                Dim ReReadKey As Integer = 0
                ' Single quotes in the key are doubled before the key is placed in the condition
                ' text.
                Dim ReReadCondition As String = "ReReadK = '" & Replace(.DataInfoPickUp.Key, "'", "''") & "'"
                ' Reads the just-written record back by its Key into DataInfoPickWk. Its DataNo
                ' then links the attachment rows, addressee rows, mail-queue rows and log entry.
                .DataInfoReRead(.cn3, .cmd3, .dr3, .DataInfoPickWk, ReReadKey, ReReadCondition, EMsg)
                If EMsg <> "" Then
                    ErrorSweep(Key)
                    Session("EMsg") = Session("Msg3003") & "(" & "3028" & ")"
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                    '<<その他画面表示>>
                    Response.Redirect("OtherError.aspx")
                End If
                ' One attachment row is written per file name, all sharing the message's DataNo.
                ' Afterwards the key folder is copied to a folder named by DataNo, for example
                ' SAttachSave\<key> to SAttachSave\123.
                If .SAttachCount > 0 Then
                    .SAttachFileWk.DataNo = .DataInfoPickWk.DataNo
                    For Sweep = 1 To .SAttachCount
                        .SAttachFileWk.FName = .SAttachPath(Sweep).Name
                        .AttachFileWrite(.cn3, .cmd3, .dr3, .SAttachFileWk, "SAttachFile", EMsg)
                        If EMsg <> "" Then
                            ErrorSweep(Key)
                            Session("EMsg") = Session("Msg3031") & "(" & "3028" & ")"
                            .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                            '<<その他画面表示>>
                            Response.Redirect("OtherError.aspx")
                        End If
                    Next Sweep
                    TmpDir = Session("DBPath") & "\SAttachSave\" & Key
                    .CopyDirectory(TmpDir, Session("DBPath") & "\SAttachSave\" & .SAttachFileWk.DataNo.ToString)
                End If
                ' Same as above for reply files, which are recorded only for reply method 2.
                If .DataInfoPickUp.ResponseFlag = 2 And .RAttachCount > 0 Then
                    .RAttachFileWk.DataNo = .DataInfoPickWk.DataNo
                    For Sweep = 1 To .RAttachCount
                        .RAttachFileWk.FName = .RAttachPath(Sweep).Name
                        .AttachFileWrite(.cn3, .cmd3, .dr3, .RAttachFileWk, "RAttachFile", EMsg)
                        If EMsg <> "" Then
                            ErrorSweep(Key)
                            Session("EMsg") = Session("Msg3032") & "(" & "3028" & ")"
                            .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                            '<<その他画面表示>>
                            Response.Redirect("OtherError.aspx")
                        End If
                    Next Sweep
                    TmpDir = Session("DBPath") & "\RAttachSave\" & Key
                    .CopyDirectory(TmpDir, Session("DBPath") & "\RAttachSave\" & .RAttachFileWk.DataNo.ToString)
                End If
                ' Addressee rows go through a second connection, cn5.
                If .DBOpen(.cn5, "VelvoMex4") = False Then
                    ErrorSweep(Key)
                    Session("EMsg") = Session("Msg3033") & "(" & "3028" & ")"
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                    '<<その他画面表示>>
                    Response.Redirect("OtherError.aspx")
                End If
                ' Fields shared by every addressee row are set once, and only UID and SCode change
                ' inside the loop.
                .AddresseeInfoWk.DataNo = .DataInfoPickWk.DataNo
                .AddresseeInfoWk.ReadMark = False
                .AddresseeInfoWk.FirstReadDate = Now
                .AddresseeInfoWk.LastReadDate = Now
                .AddresseeInfoWk.MailRequest_Reserve = False
                '<<メール送信領域ファイルオープン>>
                If .ControlInfo.MailNotice Then
                    If .DBOpen(.cn6, "VelvoMex8") = False Then
                        .DBClose(.cn6)
                        ErrorSweep(Key)
                        Session("EMsg") = Session("Msg3056") & "(" & "3105" & ")"
                        .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                        '<<その他画面表示>>
                        Response.Redirect("OtherError.aspx")
                    End If
                End If

                For Sweep = 1 To .AddresseeEditCount
                    .AddresseeInfoWk.UID = .AddresseeEditTBL(Sweep).UID
                    .AddresseeInfoWk.SCode = .AddresseeEditTBL(Sweep).SCode
                    .AddresseeInfoWrite(.cn5, .cmd5, .dr5, .AddresseeInfoWk, EMsg)
                    If EMsg <> "" Then
                        ErrorSweep(Key)
                        Session("EMsg") = Session("Msg3036") & "(" & "3028" & ")"
                        .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                        '<<その他画面表示>>
                        Response.Redirect("OtherError.aspx")
                    End If

                    '<<メール送信要求書き込み>>
                    If .ControlInfo.MailNotice Then
                        ' A queue row is written only for addressees with a Daddr value and only
                        ' when the record as read back asks for notification.
                        If .AddresseeEditTBL(Sweep).Daddr <> "" And _
                            .DataInfoPickWk.MailNotice = True Then
                            '<<送信モードセット>>
                            .MailRequest_Data.Kind = .MailSending
                            .MailRequest_Data.Sender = .DataInfoPickWk.SenderName
                            .MailRequest_Data.Subject = .DataInfoPickWk.Subject
                            .MailRequest_Data.SDate = .DataInfoPickWk.SRead
                            .MailRequest_Data.EDate = .DataInfoPickWk.ERead
                            .MailRequest_Data.RAddr = .AddresseeEditTBL(Sweep).Daddr
                            .MailRequest_Data.DataNo = .DataInfoPickWk.DataNo
                            Dim RecordFields As String
                            RecordFields = ""
                            ' MailSendFields and MailSendValues build the column list and the
                            ' value list as strings, which RecordInsert uses for the MailQueue
                            ' insert.
                            .MailSendFields(RecordFields)
                            Dim RecordValues As String
                            RecordValues = ""
                            .MailSendValues(.MailRequest_Data, RecordValues)
                            If .RecordInsert(.cn6, .cmd6, .dr6, "VelvoMex8", "MailQueue", RecordFields, RecordValues) = False Then
                                .DBClose(.cn6)
                                ErrorSweep(Key)
                                Session("EMsg") = Session("Msg3057") & "(" & "3105" & ")"
                                .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                                '<<その他画面表示>>
                                Response.Redirect("OtherError.aspx")
                            End If
                        End If
                    End If
                Next Sweep

                '<<メール送信領域ファイル閉>>
                If .ControlInfo.MailNotice Then
                    ' Connections close in reverse order of opening: cn6, then cn5, then cn3. Each
                    ' failed close runs the same cleanup and logout path.
                    If .DBClose(.cn6) = False Then
                        ErrorSweep(Key)
                        Session("EMsg") = Session("Msg3058") & "(" & "3105" & ")"
                        .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                        '<<その他画面表示>>
                        Response.Redirect("OtherError.aspx")
                    End If
                End If

                If .DBClose(.cn5) = False Then
                    ErrorSweep(Key)
                    Session("EMsg") = Session("Msg3027") & "(" & "3028" & ")"
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                    '<<その他画面表示>>
                    Response.Redirect("OtherError.aspx")
                End If
                If .DBClose(.cn3) = False Then
                    ErrorSweep(Key)
                    Session("EMsg") = Session("Msg3004") & "(" & "3028" & ")"
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, EMsg)
                    '<<その他画面表示>>
                    Response.Redirect("OtherError.aspx")
                End If

                '<<ログ出力>>
                '  LogWk(1) = 識別文字列
                '  LogWk(2) = 件名
                '  LogWk(3) = 宛先1,宛先2 (配列の数だけ繰り返し) 
                '  LogWk(4) = 添付ファイル1,添付ファイル2,･･･ (配列の数だけ繰り返し) 
                '  LogWk(5) = 返信添付ファイル1,返信添付ファイル2,･･･ (配列の数だけ繰り返し) 
                .LogWk(1) = .DataInfoPickWk.DataNo.ToString
                .LogWk(2) = .DataInfoPickUp.Subject
                .LogWk(3) = ""
                ' Joins the addressee UIDs with ", " and no trailing separator; three addressees
                ' A, B and C give "A, B, C". The file lists below are built the same way.
                For Sweep = 1 To .AddresseeEditCount
                    .LogWk(3) += .AddresseeEditTBL(Sweep).UID
                    If Sweep <> .AddresseeEditCount Then
                        .LogWk(3) += ", "
                    End If
                Next Sweep
                .LogWk(4) = ""
                If .SAttachCount > 0 Then
                    For Sweep = 1 To .SAttachCount
                        .LogWk(4) += .SAttachPath(Sweep).Name
                        If Sweep <> .SAttachCount Then
                            .LogWk(4) += ", "
                        End If
                    Next Sweep
                End If
                .LogWk(5) = ""
                If .RAttachCount > 0 Then
                    For Sweep = 1 To .RAttachCount
                        .LogWk(5) += .RAttachPath(Sweep).Name
                        If Sweep <> .RAttachCount Then
                            .LogWk(5) += ", "
                        End If
                    Next Sweep
                End If
                ' The log entry is written only after every database connection above has closed
                ' without error.
                .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 8, "3001", 5, .LogWk, "3101")

                '　添付ファイル関連領域初期化
                '<<添付領域初期化(添付)>>
                If .SAttachCount > 0 Then
                    '　添付ファイル関連領域初期化(表示ファイルリスト)
                    DDLSAttach.Items.Clear()
                    '　添付ファイル関連領域初期化(パス付きファイル名配列)
                    ReDim .SAttachPath(1)
                    .SAttachPath = Nothing
                    .SAttachArray.Clear()
                    '　添付ファイル数
                    .SAttachCount = 0
                End If

                '<<添付領域初期化(返信添付)>>
                If .RAttachCount > 0 Then
                    '　返信用添付ファイル関連領域初期化(表示ファイルリスト)
                    DDLRAttach.Items.Clear()
                    '　返信用添付ファイル関連領域初期化(パス付きファイル名配列)
                    ReDim .RAttachPath(1)
                    .RAttachPath = Nothing
                    .RAttachArray.Clear()
                    '　返信用添付ファイル数
                    .RAttachCount = 0
                End If

                '<<宛先編集領域初期化>>
                ReDim .AddresseeEditTBL(1)
                ' With the count set to zero, the If below always takes the Else branch and clears
                ' Session("AddresseeEdit").
                .AddresseeEditCount = 0
                Session("AddresseeEditCount") = .AddresseeEditCount
                If .AddresseeEditCount > 0 Then
                    Session("AddresseeEdit") = .AddresseeEditTBL        '<<宛先編集領域回復
                Else
                    Session("AddresseeEdit") = Nothing
                End If
                ' On success the form is locked, the message is shown in black and only OK is
                ' offered. SendContinue False makes ButtonOK_Click reset the form rather than send
                ' again.
                .EMsg = Session("Msg3030")
                AllDisp(False)
                lblSendMsg.Text = .EMsg
                lblSendMsg.ForeColor = System.Drawing.Color.Black
                lblSendMsg.Visible = True
                .SendContinue = False
                Session("SendContinue") = .SendContinue
                ' Stores the now-empty attachment and addressee state. DataInfoSave inside it
                ' first copies the locked controls back into DataInfoPickUp, so the entry appended
                ' below carries those values along with the Key set above.
                SessionSave()

                '<<送信後の一覧データに追加>>
                .DataInfoCount = Session("SendCount")
                If .DataInfoCount > 0 Then
                    ReDim .DataInfoTBL(.DataInfoCount)
                End If
                ' The ReDim above is replaced by the Session array itself, which is then grown
                ' with Preserve.
                .DataInfoTBL = Session("SendInfo")
                .DataInfoCount = .DataInfoCount + 1
                Session("SendCount") = .DataInfoCount
                If .DataInfoCount = 1 Then
                    ReDim .DataInfoTBL(.DataInfoCount)
                Else
                    ReDim Preserve .DataInfoTBL(.DataInfoCount)
                End If
                .DataInfoTBL(.DataInfoCount) = .DataInfoPickUp
                Session("SendInfo") = .DataInfoTBL
                ButtonOK.Visible = True
            End If
        End With
        ' An upload failure skips all database work, removes the key folders and shows the E003
        ' message.
        If ErrSW Then
            ErrorSweep(Key)
        End If
    End Sub

    '　エラー処理
    Private Sub ErrorSweep(ByVal TempDir As String)
        ' Deletes the reply and send folders named by the key when they exist, and shows the
        ' current Master.EMsg in red. DataNo folders and database rows are not touched here.
        With Master
            If Directory.Exists(Session("DBPath") & "\RAttachSave\" & TempDir) = True Then
                .DeleteDirectory(Session("DBPath") & "\RAttachSave\" & TempDir)
            End If
            If Directory.Exists(Session("DBPath") & "\SAttachSave\" & TempDir) = True Then
                .DeleteDirectory(Session("DBPath") & "\SAttachSave\" & TempDir)
            End If
            lblSendMsg.Text = .EMsg
            lblSendMsg.ForeColor = System.Drawing.Color.Red
            lblSendMsg.Visible = True
        End With
    End Sub

    '　全画面表示制御
    Private Sub AllDisp(ByVal Sw As Boolean)
        ' Locks or unlocks every input together. The notification radio lists are disabled first
        ' and re-enabled only when Sw is True and mail notification is on, matching Page_Load.
        DDLSender.Enabled = Sw
        txtSubject.Enabled = Sw
        txtMessage.Enabled = Sw
        If Sw Then
            FileAttach.Disabled = False
            FileRAttach.Disabled = False
        Else
            FileAttach.Disabled = True
            FileRAttach.Disabled = True
        End If
        ButtonSAttach.Enabled = Sw
        DDLSAttach.Enabled = Sw
        ButtonSAttachDel.Enabled = Sw
        ButtonRAttach.Enabled = Sw
        DDLRAttach.Enabled = Sw
        ButtonRAttachDel.Enabled = Sw
        RBResponseMethod.Enabled = Sw
        CalendarSRead.Enabled = Sw
        CalendarERead.Enabled = Sw
        CalendarWarningDate.Enabled = Sw
        chkInfiniteRead.Enabled = Sw
        RBMailNotice.Enabled = False
        RBMailResRequest.Enabled = False
        With Master
            ' ControlInfo is reloaded so the notification flag reflects the Session copy.
            Master.ControlInfo = Session("ControlInfo")
            If Sw Then
                If .ControlInfo.MailNotice Then
                    RBMailNotice.Enabled = True
                    RBMailResRequest.Enabled = True
                End If
            End If
        End With
        ButtonAddressee.Enabled = Sw
        GV.Enabled = Sw
        ButtonDel.Enabled = Sw
        ButtonSend.Enabled = Sw
        ButtonReturn.Enabled = Sw
        ButtonLogout.Enabled = Sw
        ButtonReturn2.Enabled = Sw
        ButtonLogOut2.Enabled = Sw
    End Sub

    ''' <summary>
    ''' Each tick saves the current form to Session before Master.TimerWatch runs.
    ''' </summary>
    Protected Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        '<<監視タイマ処理>>
        SessionSave()
        Master.TimerWatch()
    End Sub

    ''' <summary>
    ''' Keeps DataInfoPickUp in step with the chosen end date. It hides the warning label that
    ''' VisibleMonthChanged shows when the user pages months without picking a day.
    ''' </summary>
    Protected Sub CalendarERead_SelectionChanged(sender As Object, e As EventArgs) Handles CalendarERead.SelectionChanged
        Master.DataInfoPickUp.ERead = CalendarERead.SelectedDate
        SessionSave()
        lblEdateW.Visible = False
    End Sub

    ''' <summary>
    ''' Same handling for the start date and its warning label.
    ''' </summary>
    Protected Sub CalendarSRead_SelectionChanged(sender As Object, e As EventArgs) Handles CalendarSRead.SelectionChanged
        Master.DataInfoPickUp.SRead = CalendarSRead.SelectedDate
        SessionSave()
        lblSdateW.Visible = False
    End Sub

    ''' <summary>
    ''' Same handling for the warning day and its label.
    ''' </summary>
    Protected Sub CalendarWarningDate_SelectionChanged(sender As Object, e As EventArgs) Handles CalendarWarningDate.SelectionChanged
        Master.DataInfoPickUp.WarningDate = CalendarWarningDate.SelectedDate
        SessionSave()
        lblWdateW.Visible = False
    End Sub

    ''' <summary>
    ''' Unlocks the form and hides the confirmation buttons. With SendContinue set it resumes with
    ''' the data parked by ButtonSend_Click; after a finished send it resets the dates and fields
    ''' and redraws the empty form instead.
    ''' </summary>
    Protected Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        AllDisp(True)
        lblSendMsg.Visible = False
        ButtonOK.Visible = False
        ButtonCancel.Visible = False
        With Master
            .SendContinue = Session("SendContinue")
            If .SendContinue Then
                .ControlInfo = Session("ControlInfo")
                ' ControlInfo and the parked message data must be reloaded before SendProcess
                ' reads them.
                .DataInfoPickUp = Session("DataInfoPickUp")
                SendProcess()
            Else
                WkInit(False)
                ScreenRecover()
                Session("SendRead") = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Unlocks the form without sending. The data parked in Session stays until the next send
    ''' replaces it.
    ''' </summary>
    Protected Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        AllDisp(True)
        lblSendMsg.Visible = False
        ButtonOK.Visible = False
        ButtonCancel.Visible = False
    End Sub

    ''' <summary>
    ''' The second return and logout buttons run the same handlers as the first ones.
    ''' </summary>
    Protected Sub ButtonReturn2_Click(sender As Object, e As EventArgs) Handles ButtonReturn2.Click
        ButtonReturn_Click(sender, e)
    End Sub
    Protected Sub ButtonLogOut2_Click(sender As Object, e As EventArgs) Handles ButtonLogOut2.Click
        ButtonLogout_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Paging a calendar's month without choosing a day shows its warning label, and choosing a
    ''' date hides it again.
    ''' </summary>
    Protected Sub CalendarSRead_VisibleMonthChanged(sender As Object, e As MonthChangedEventArgs) Handles CalendarSRead.VisibleMonthChanged
        lblSdateW.Visible = True
    End Sub
    Protected Sub CalendarERead_VisibleMonthChanged(sender As Object, e As MonthChangedEventArgs) Handles CalendarERead.VisibleMonthChanged
        lblEdateW.Visible = True
    End Sub
    Protected Sub CalendarWarningDate_VisibleMonthChanged(sender As Object, e As MonthChangedEventArgs) Handles CalendarWarningDate.VisibleMonthChanged
        lblWdateW.Visible = True
    End Sub

End Class
