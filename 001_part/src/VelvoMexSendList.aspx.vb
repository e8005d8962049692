' Shows the signed-in user's sent items in a grid and handles the actions on it: sorting, marking
' and soft-deleting items, opening an item's detail, starting a new item, returning to the menu
' and logging out. Page_Load runs on every request before any button handler. It rebuilds
' Master.DataInfoTBL, a 1-based array with Master.DataInfoCount entries, from the database on the
' first visit and from the session afterwards, then rebinds the grid. Handlers that change the
' table write it back to Session("SendInfo") and Session("SendCount") so the next request restores
' the change. Database failures share one pattern: Session("EMsg") gets a stored message plus a
' location code in parentheses, the user is logged out, and the request redirects to the error
' page.
Option Explicit On
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class VelvoMexSendList
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Rebuilt from scratch by each DispArrange call and bound to GV; a new page instance is
    ''' created for each request, so it carries nothing between requests.
    ''' </summary>
    Dim dt As DataTable                         ' DataTableオブジェクト
    ''' <summary>
    ''' Working row used only while DispArrange fills dt.
    ''' </summary>
    Dim dr As DataRow                           ' DataRowオブジェクト

    Protected Sub ButtonLogout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLogout.Click
        Dim ErrorCode As String = ""
        Dim UID, DBKey1 As String
        Dim DBKey2 As Date

        With Master

            '操作ログ出力（ログアウト情報）
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)
            ' The logout log entry is written only when the control setting asks for it. A
            ' non-empty ErrorCode afterwards means the write failed.
            If .ControlInfo.LogLoginout Then
                Master.LogWkClear(.LogFile)
                .LogFile.LogDate = Now
                .LogFile.LogCode = "2002"
                .LogFile.UID = .UserInfo.UID
                .LogFile.Name = .UserInfo.Name
                .LogFile.LogData1 = .UserInfo.SCode

                ErrorCode = ""
                ' LogSelectWrite reports failure through ErrorCode. Only the three codes below set
                ' a message; any other non-empty code still redirects but leaves whatever
                ' Session("EMsg") already held.
                Master.LogSelectWrite(.cn2, .cmd2, .dr2, .ControlInfo, 1, .LogFile, ErrorCode)
                If ErrorCode <> "" Then
                    Select Case ErrorCode
                        Case "2020"
                            Session("EMsg") = CStr(Session("Msg2020")) & "(" & "3007" & ")"
                        Case "2021"
                            Session("EMsg") = CStr(Session("Msg2021")) & "(" & "3008" & ")"
                        Case "2022"
                            Session("EMsg") = CStr(Session("Msg2022")) & "(" & "3009" & ")"
                    End Select
                    ' Response.Redirect with one argument ends the current request, so a failed
                    ' log write means the logout below is never reached.
                    Response.Redirect("OtherError.aspx")
                End If
            End If

            'ログアウト
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)
            ' The user ID comes from the session user record read just above.
            UID = .UserInfo.UID
            DBKey2 = CDate(Session("DBKey2"))
            ' ErrorCode still holds the logging result here. It is empty when logging was skipped
            ' or succeeded, so only Logout can make it non-empty.
            .Logout(.cn3, .cmd3, .dr3, UID, DBKey2, ErrorCode)

            ' ErrorCode is reused here, so it is still empty when the logging branch was skipped or
            ' succeeded.
            If ErrorCode <> "" Then
                Select Case ErrorCode
                    Case "2014"
                        Session("EMsg") = CStr(Session("Msg2014")) & "(" & "3004" & ")"
                    Case "2019"
                        Session("EMsg") = CStr(Session("Msg2019")) & "(" & "3005" & ")"
                    Case "2017"
                        Session("EMsg") = CStr(Session("Msg2017")) & "(" & "3006" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            Else
                ' Only an empty ErrorCode after Logout reaches the logout page.
                Response.Redirect("VelvoMexLogout.aspx")
            End If

        End With
    End Sub

    Protected Sub ButtonRetrun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRetrun.Click
        Dim DBKey1 As String
        Dim DBKey2 As Date

        ' Both session keys are read before anything else because CommonPrep needs them.
        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))
        ' Clearing Session("SendRead") makes DataInfoGet reload the list from the database the
        ' next time this page opens, instead of reusing the cached table.
        Session("SendRead") = Nothing
        ' CommonPrep is passed this handler's own code string, as each handler on this page does.
        ' The redirect then ends the request.
        With Master
            '利用者情報取得
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)

            '制御情報取得
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)

            '初期処理
            .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3001")

            'メニューへ
            Response.Redirect("VelvoMexMenu.aspx")
        End With
    End Sub

    Protected Sub ButtonNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNew.Click
        Dim UserInfoWk As New MP.UserInfo_STR
        Dim ControlInfoWk As New MP.ControlInfo_STR
        Dim RecCnt, ErrLPow As Integer
        Dim DBKey1 As String
        Dim DBKey2 As Date
        Dim MsgWk, ErrLPow2 As String

        ' Session keys and the user and control records are read again here, because only this
        ' handler uses them for the evaluation check and the logout on failure.
        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))
        With Master
            '利用者情報取得
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)

            '制御情報取得
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)

            ' Only an evaluation build limits the number of stored items; other builds go straight
            ' to CommonPrep and the new-item page.
            If .ControlInfo.EvalVersion Then
                'データ数取得
                ErrLPow2 = ""
                ' The count is checked before any navigation, so a user at the limit never reaches
                ' the input page.
                RecCnt = .DataInfoCountGet(.cn3, .cmd3, .dr3, ErrLPow2)

                ' A negative count is treated as a failure only together with a non-empty
                ' ErrLPow2. A negative count with an empty code falls through to the limit check
                ' and then continues to the new-item page.
                If RecCnt < 0 AndAlso ErrLPow2 <> "" Then
                    Select Case ErrLPow2
                        Case "3001"
                            Session("EMsg") = CStr(Session("Msg3001")) & "(" & "3200" & ")"
                        Case "3002"
                            Session("EMsg") = CStr(Session("Msg3002")) & "(" & "3201" & ")"
                        Case "3003"
                            Session("EMsg") = CStr(Session("Msg3003")) & "(" & "3201" & ")"
                        Case "3004"
                            Session("EMsg") = CStr(Session("Msg3004")) & "(" & "3203" & ")"
                    End Select
                    ' The logout is given the failure code in its error argument before the error
                    ' redirect ends the request.
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrLPow2)
                    Response.Redirect("OtherError.aspx")
                End If

                ' At 200 or more items (for example RecCnt = 200) the page disables its controls,
                ' shows the limit message and offers ButtonAccept to re-enable them. Exit Sub
                ' skips CommonPrep and the redirect, so the user stays on the list.
                If RecCnt >= 200 Then
                    '評価版は200件まで
                    MsgWk = CStr(Session("MsgE002"))
                    Call AllDisable()
                    lblEvalError.Text = MsgWk
                    lblEvalError.Visible = True
                    ButtonAccept.Visible = True
                    Exit Sub
                End If
            End If

            '初期処理
            .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3002")

            'Sessionデータクリア
            Session("SendNew") = Nothing

            '送信情報入力へ
            Response.Redirect("VelvoMexNew.aspx")

        End With
    End Sub

    Protected Sub ButtonDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        Dim i, j, k, AddresseeCnt, DataNoWk As Integer
        Dim DOkSW As Boolean
        Dim DBKey1 As String
        Dim DBKey2 As Date
        Dim ErrorCode As String

        ' The table read by this handler is the one Page_Load restored from the session, including
        ' the delete marks toggled by GV_RowCommand.
        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))
        With Master
            '利用者情報取得
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)

            '制御情報取得
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)

            '初期処理
            .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3003")

            ' DOkSW records whether at least one row was marked. The table is compacted and the
            ' grid redrawn only when something changed.
            DOkSW = False
            ' Each row whose DelCheck is non-empty is processed; unmarked rows are skipped.
            For i = 1 To .DataInfoCount
                If .DataInfoTBL(i).DelCheck = "" Then
                    Continue For
                End If

                '物理削除ではなく、削除マークを付ける
                .DataInfoTBL(i).DelMark = True
                ErrorCode = ""
                ' DataInfoUpdate writes the whole row back, now carrying DelMark = True, keyed by
                ' its DataNo. ErrorCode is reset just before, so a non-empty value comes from this
                ' call alone.
                .DataInfoUpdate(.cn3, .cmd3, .dr3, .DataInfoTBL(i).DataNo, .DataInfoTBL(i), ErrorCode)

                If ErrorCode <> "" Then
                    Select Case ErrorCode
                        Case "3001"
                            Session("EMsg") = CStr(Session("Msg3001")) & "(" & "3016" & ")"
                        Case "3002"
                            Session("EMsg") = CStr(Session("Msg3002")) & "(" & "3016" & ")"
                        Case "3003"
                            Session("EMsg") = CStr(Session("Msg3003")) & "(" & "3016" & ")"
                        Case "3004"
                            Session("EMsg") = CStr(Session("Msg3004")) & "(" & "3016" & ")"
                    End Select
                    ' A failure stops processing at this row. Rows updated before it keep their
                    ' mark in the database, and the redirect ends the request before the table is
                    ' compacted.
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                    Response.Redirect("OtherError.aspx")
                End If
                DOkSW = True

                '操作ログ出力（削除情報）
                .LogWk(1) = CStr(.DataInfoTBL(i).DataNo)
                .LogWk(2) = .DataInfoTBL(i).Subject
                ' Records the deletion with the item's number in LogWk(1) and its subject in
                ' LogWk(2). The other arguments go to LogSelectInsert as they stand.
                .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 12, "3005", 2, .LogWk, "3105")

                ' A cancel mail is queued only when both the control setting and the item's own
                ' MailNotice flag are on. And evaluates both sides, which is harmless here because
                ' both are plain fields.
                If .ControlInfo.MailNotice And .DataInfoTBL(i).MailNotice Then
                    '宛先情報取得
                    AddresseeCnt = 0
                    ' ErrorCode is still empty at this point because the update above succeeded.
                    ' The addressees land in Master.AddresseeInfoTBL, with
                    ' Master.AddresseeInfoCount entries.
                    .AddresseeInfoGetByDataNo(.cn3, .cmd3, .dr3, .DataInfoTBL(i).DataNo, AddresseeCnt, ErrorCode)
                    If ErrorCode <> "" Then
                        Select Case ErrorCode
                            Case "3005"
                                Session("EMsg") = CStr(Session("Msg3005")) & "(" & "4107" & ")"
                            Case "3006"
                                Session("EMsg") = CStr(Session("Msg3006")) & "(" & "4107" & ")"
                            Case "3007"
                                Session("EMsg") = CStr(Session("Msg3007")) & "(" & "4107" & ")"
                            Case "3008"
                                Session("EMsg") = CStr(Session("Msg3008")) & "(" & "4107" & ")"
                        End Select
                        .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                        Response.Redirect("OtherError.aspx")
                    End If
                    If .AddresseeInfoCount > 0 Then
                        For j = 1 To .AddresseeInfoCount
                            '利用者情報取得
                            Dim UserInfoWk As New MP.UserInfo_STR
                            .SelfUserInfoGet(.cn3, .cmd3, .dr3, .AddresseeInfoTBL(j).UID, UserInfoWk, ErrorCode)
                            If ErrorCode <> "" Then
                                Select Case ErrorCode
                                    Case "2010"
                                        Session("EMsg") = CStr(Session("Msg2010")) & "(" & "4107" & ")"
                                    Case "2011"
                                        Session("EMsg") = CStr(Session("Msg2011")) & "(" & "4107" & ")"
                                    Case "2012"
                                        Session("EMsg") = CStr(Session("Msg2012")) & "(" & "4107" & ")"
                                    Case "2013"
                                        Session("EMsg") = CStr(Session("Msg2013")) & "(" & "4107" & ")"
                                End Select
                                .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                                Response.Redirect("OtherError.aspx")
                            End If
                            ' AddresseeCnt is the count this lookup passed back. An addressee with
                            ' an empty delivery address is skipped rather than queued.
                            If AddresseeCnt > 0 Then
                                If UserInfoWk.DAddr = "" Then
                                    Continue For
                                End If

                                'MailQueue更新
                                If Not .DBOpen(.cn6, "VelvoMex8") Then
                                    .DBClose(.cn6)
                                    Session("EMsg") = CStr(Session("Msg3056")) & "(" & "4107" & ")"
                                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                                    Response.Redirect("OtherError.aspx")
                                End If

                                ' Fills the master's single mail request record with the cancel
                                ' kind and this item's sender, subject, read start, read end and
                                ' number, addressed to this user.
                                .MailRequest_Data.Kind = .MailCancel
                                .MailRequest_Data.Sender = .DataInfoTBL(i).SenderName
                                .MailRequest_Data.Subject = .DataInfoTBL(i).Subject
                                .MailRequest_Data.SDate = .DataInfoTBL(i).SRead
                                .MailRequest_Data.EDate = .DataInfoTBL(i).ERead
                                .MailRequest_Data.RAddr = UserInfoWk.DAddr
                                .MailRequest_Data.DataNo = .DataInfoTBL(i).DataNo

                                ' MailSendFields and MailSendValues turn the request record into
                                ' the column list and value list that RecordInsert writes as one
                                ' MailQueue row.
                                Dim Fields As String = ""
                                .MailSendFields(Fields)
                                Dim Fvalues As String = ""
                                .MailSendValues(.MailRequest_Data, Fvalues)

                                ' If the insert fails, the connection is closed before the error
                                ' redirect.
                                If Not .RecordInsert(.cn6, .cmd6, .dr6, "VelvoMex8", "MailQueue", Fields, Fvalues) Then
                                    .DBClose(.cn6)
                                    Session("EMsg") = CStr(Session("Msg3057")) & "(" & "4107" & ")"
                                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                                    Response.Redirect("OtherError.aspx")
                                End If

                                ' A failed close is also fatal, even though the row was already
                                ' inserted.
                                If Not .DBClose(.cn6) Then
                                    Session("EMsg") = CStr(Session("Msg3058")) & "(" & "4107" & ")"
                                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                                    Response.Redirect("OtherError.aspx")
                                End If
                            End If
                        Next
                    End If
                End If
            Next i

            ' Compacts the table. Unmarked rows are copied in order into DataInfoTBLWk and then
            ' back. With four rows where rows 2 and 4 were deleted, k ends at 2, DataInfoTBL(1) is
            ' the old row 1 and DataInfoTBL(2) is the old row 3.
            If DOkSW Then
                ReDim .DataInfoTBLWk(.DataInfoCount)
                k = 0
                For i = 1 To .DataInfoCount
                    If Not .DataInfoTBL(i).DelMark Then
                        k += 1
                        .DataInfoTBLWk(k) = .DataInfoTBL(i)
                    End If
                Next i
                ' k = 0 means every row was deleted. The table and Session("SendInfo") become
                ' Nothing, and DispArrange handles this through DataInfoCount = 0.
                If k > 0 Then
                    ReDim .DataInfoTBL(k)
                    For i = 1 To k
                        .DataInfoTBL(i) = .DataInfoTBLWk(i)
                    Next i
                    Session("SendInfo") = .DataInfoTBL
                Else
                    ReDim .DataInfoTBL(1)
                    .DataInfoTBL = Nothing
                    Session("SendInfo") = Nothing
                End If
                ReDim .DataInfoTBLWk(1)
                .DataInfoTBLWk = Nothing
                ' Count and session are updated together so the next restore in DataInfoGet sizes
                ' the table correctly.
                .DataInfoCount = k
                Session("SendCount") = .DataInfoCount

                ' The grid is redrawn here because Page_Load bound it before this handler ran.
                Call DispArrange()
            End If
        End With
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' No-cache means a browser return to this page fetches a fresh copy instead of a cached
        ' list.
        Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache)

        With Master
            '制御情報取得
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)

            '利用者情報取得
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)

            ' The user and control records are re-read from the session on every request, because
            ' the master's fields are refilled per request.
            lblUID.Text = .UserInfo.UID
            lblName.Text = .UserInfo.Name
        End With

        ' DataInfoGet must run before DispArrange, because the grid is built from the Master table
        ' that DataInfoGet fills.
        Call DataInfoGet()

        Call DispArrange()
    End Sub

    ''' <summary>
    ''' Fills Master.DataInfoTBL and DataInfoCount. The first visit, or any visit after ButtonRetrun
    ''' cleared the flag, loads from the database; later requests restore from Session("SendInfo")
    ''' and Session("SendCount").
    ''' </summary>
    Private Sub DataInfoGet()
        Dim RecCnt As Integer
        Dim ErrorCode As String
        Dim DBKey1 As String
        Dim DBKey2 As Date

        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))
        ' Session("SendRead") serves as the loaded flag. It is set to "Read" only after the
        ' database load succeeds.
        If Session("SendRead") = Nothing Then
            With Master
                ' Starts the master's timer, which Timer1_Tick later checks through TimerWatch.
                .TimerInit()

                'データ情報取得（送信一覧用）
                RecCnt = 0
                ErrorCode = ""
                ' Loads the current user's sent items into Master.DataInfoTBL and returns the row
                ' count in RecCnt.
                .SendDataInfoTBLAllGet(.cn3, .cmd3, .dr3, 0, .UserInfo.UID, RecCnt, ErrorCode)
                If ErrorCode <> "" Then
                    Select Case ErrorCode
                        Case "3001"
                            Session("EMsg") = CStr(Session("Msg3001")) & "(" & "3011" & ")"
                        Case "3002"
                            Session("EMsg") = CStr(Session("Msg3002")) & "(" & "3011" & ")"
                        Case "3003"
                            Session("EMsg") = CStr(Session("Msg3003")) & "(" & "3011" & ")"
                        Case "3004"
                            Session("EMsg") = CStr(Session("Msg3004")) & "(" & "3011" & ")"
                    End Select
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                    Response.Redirect("OtherError.aspx")
                End If

                ' Warnings and the default order (start date, newest first) are applied only on a
                ' database load. A restored table keeps the order and warnings it was saved with.
                If RecCnt > 0 Then
                    'データ期限切れ設定
                    Call OverDueCheck()

                    '一覧並び順（初期値）
                    Call TBLSort(1, 0)
                End If

                '各情報の設定
                Session("SendCount") = .DataInfoCount
                ' With no rows the session keeps Nothing, and the restore branch later skips the
                ' array because the saved count is 0.
                If RecCnt > 0 Then
                    Session("SendInfo") = .DataInfoTBL
                Else
                    Session("SendInfo") = Nothing
                End If
                Session("SendRead") = CStr("Read")

                ' Focus goes to the grid only on the first load, not on postbacks.
                GV.Focus()
            End With
        Else
            With Master
                '初期処理
                .DataInfoCount = CInt(Session("SendCount"))
                ' The array is restored only when the saved count is positive. With zero,
                ' DispArrange shows its empty placeholder row.
                If .DataInfoCount > 0 Then
                    ReDim .DataInfoTBL(.DataInfoCount)
                    .DataInfoTBL = CType(Session("SendInfo"), MP.DataInfo_STR())
                End If
            End With
        End If
    End Sub

    Private Sub OverDueCheck()
        Dim i As Integer

        With Master
            ' Sets each row's Warn text from today's date, comparing date parts only, so an end
            ' date of today is not yet expired. With today as day 10, an end on day 12 and a
            ' warning date on day 8, the row gets the warning text; an end on day 9 gives the
            ' expired text whatever the warning date is.
            For i = 1 To .DataInfoCount
                ' Warn is cleared first, so rows with no end date, or with no deadline passed,
                ' show nothing.
                .DataInfoTBL(i).Warn = ""

                ' Rows flagged InfiniteRead never get a warning.
                If .DataInfoTBL(i).InfiniteRead Then
                    Continue For
                End If
                '期限切？
                If .DataInfoTBL(i).ERead.Date < Now.Date Then
                    '期限切
                    .DataInfoTBL(i).Warn = "期限切れ"
                ElseIf .DataInfoTBL(i).WarningDate.Date < Now.Date Then
                    '警告期限
                    .DataInfoTBL(i).Warn = "警告期限"
                End If
            Next i
        End With
    End Sub

    Private Sub DispArrange()
        Dim i As Integer
        Dim c As DataColumnCollection

        ' DataTableオブジェクトの作成
        dt = New DataTable

        ' DataColumnオブジェクトの設定
        c = dt.Columns
        ' Rows are filled by index 0 to 4 below, so these column positions must match those
        ' assignments.
        c.Add(New DataColumn("Subject", GetType(String)))
        c.Add(New DataColumn("DispDate", GetType(String)))
        c.Add(New DataColumn("DispLimit", GetType(String)))
        c.Add(New DataColumn("Del", GetType(String)))
        c.Add(New DataColumn("Warn", GetType(String)))

        With Master
            If .DataInfoCount > 0 Then
                For i = 1 To .DataInfoCount

                    dr = dt.NewRow()
                    dr(0) = .DataInfoTBL(i).Subject
                    ' The start date is written as year, month and day followed by their unit
                    ' characters, without zero padding, so month 3 appears as 3 rather than 03.
                    dr(1) = CStr(.DataInfoTBL(i).SRead.Year) & "年" _
                            & CStr(.DataInfoTBL(i).SRead.Month) & "月" _
                            & CStr(.DataInfoTBL(i).SRead.Day) & "日"
                    ' Rows with no end date show the no-limit text instead of a date.
                    If .DataInfoTBL(i).InfiniteRead Then
                        dr(2) = "期限なし"
                    Else
                        dr(2) = CStr(.DataInfoTBL(i).ERead.Year) & "年" _
                                        & CStr(.DataInfoTBL(i).ERead.Month) & "月" _
                                        & CStr(.DataInfoTBL(i).ERead.Day) & "日"
                    End If
                    ' Carries the delete mark, so a marked row still shows it after any rebind.
                    dr(3) = .DataInfoTBL(i).DelCheck

                    dr(4) = .DataInfoTBL(i).Warn
                    dt.Rows.Add(dr)
                Next i

                ' A single row cannot be reordered, so the sort panel is hidden.
                If .DataInfoCount = 1 Then
                    PanelSort.Visible = False
                End If
            Else
                ' An empty list still gets one blank row so the grid renders, while the delete and
                ' sort controls are hidden.
                dr = dt.NewRow()
                dr(0) = ""
                dr(1) = ""
                dr(2) = ""
                dr(3) = ""
                dr(4) = ""

                dt.Rows.Add(dr)

                'ボタン非表示処理
                ButtonDelete.Visible = False
                PanelSort.Visible = False

            End If
        End With

        With GV
            ' DataGridへのバインド
            .DataSource = dt
            .DataBind()

            ' Grid cells 4 and 5 of the placeholder row are blanked after binding. Grid cell
            ' positions differ from the table's column indexes, because the grid has columns of
            ' its own.
            If Master.DataInfoCount <= 0 Then
                .Rows(0).Cells(4).Text = ""
                .Rows(0).Cells(5).Text = ""
            End If
        End With
    End Sub

    Protected Sub GV_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles GV.RowCommand
        Dim i As Integer
        ' CommandArgument is the clicked row's index within the current grid page.
        Dim j As Integer = Convert.ToInt32(e.CommandArgument)
        Dim GVRow As GridViewRow = GV.Rows(j)
        Dim DataNoWk, RecCnt, AddresseeCount, SectionCount, IndSectCount, k As Integer
        Dim ErrorCode As String
        Dim DBKey1 As String
        Dim DBKey2 As Date

        ' The line after these reads computes i, the 1-based table index of the clicked row: page
        ' index 1 with page size 10 and j = 3 gives i = 1 * 10 + 3 + 1 = 14. It is computed before
        ' j is reused as a loop counter further down.
        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))

        'indexgv.pagesize:１頁に表示する行数（修正禁止）
        i = GV.PageIndex * GV.PageSize + j + 1

        ' Del toggles the row's delete mark in memory and in grid cell 6, without a rebind. The
        ' table is written back to the session so the next request keeps the mark for
        ' ButtonDelete.
        If e.CommandName = "Del" Then
            '削除チェック
            If Master.DataInfoTBL(i).DelCheck = "" Then
                Master.DataInfoTBL(i).DelCheck = "削除"
                GV.Rows(j).Cells(6).Text = "削除"
            Else
                Master.DataInfoTBL(i).DelCheck = ""
                GV.Rows(j).Cells(6).Text = ""
            End If
            Session("SendInfo") = Master.DataInfoTBL

        End If

        ' DetailDisp gathers everything the detail page reads from the session and then redirects.
        ' Any lookup failure logs out and goes to the error page instead.
        If e.CommandName = "DetailDisp" Then
            '詳細メニューへ
            With Master
                '制御情報取得
                .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)

                '初期処理
                .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3013")

                '宛先情報取得
                DataNoWk = .DataInfoTBL(i).DataNo
                ErrorCode = ""
                ' The item's number is kept in DataNoWk, because the addressee, attachment and
                ' response lookups below all key on it.
                .AddresseeInfoGetByDataNo(.cn3, .cmd3, .dr3, DataNoWk, RecCnt, ErrorCode)
                If ErrorCode <> "" Then
                    Select Case ErrorCode
                        Case "3005"
                            Session("EMsg") = CStr(Session("Msg3005")) & "(" & "3014" & ")"
                        Case "3006"
                            Session("EMsg") = CStr(Session("Msg3006")) & "(" & "3014" & ")"
                        Case "3007"
                            Session("EMsg") = CStr(Session("Msg3007")) & "(" & "3014" & ")"
                        Case "3008"
                            Session("EMsg") = CStr(Session("Msg3008")) & "(" & "3014" & ")"
                    End Select
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                    Response.Redirect("OtherError.aspx")
                End If
                ' With no addressees, the no-addressee message and its cancel button appear and
                ' the page stays where it is.
                If RecCnt < 1 Then
                    ErrMsgDisp(True)
                    Exit Sub
                Else
                    ErrMsgDisp(False)
                End If
                ' The addressee table and count are saved before the name lookups, which fill a
                ' separate array.
                Session("AddresseeInfo") = .AddresseeInfoTBL
                Session("AddresseeInfoCount") = .AddresseeInfoCount

                '宛先名称配列初期化
                ReDim .AddresseeName(.AddresseeInfoCount)
                ' Looks up each addressee's user record to collect display names, indexed 1 to
                ' AddresseeInfoCount in step with AddresseeInfoTBL. From here on j counts
                ' addressees, not grid rows.
                For j = 1 To .AddresseeInfoCount
                    '利用者情報取得
                    .SelfUserInfoGet(.cn3, .cmd3, .dr3, .AddresseeInfoTBL(j).UID, .UserInfoPickup, ErrorCode)
                    If ErrorCode <> "" Then
                        Select Case ErrorCode
                            Case "2010"
                                Session("EMsg") = CStr(Session("Msg3026")) & "(" & "3020" & ")"
                            Case "2011"
                                Session("EMsg") = CStr(Session("Msg3027")) & "(" & "3020" & ")"
                            Case "2012"
                                Session("EMsg") = CStr(Session("Msg3028")) & "(" & "3020" & ")"
                            Case "2013"
                                Session("EMsg") = CStr(Session("Msg3029")) & "(" & "3020" & ")"
                        End Select
                        .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                        Response.Redirect("OtherError.aspx")
                    End If
                    .AddresseeName(j) = .UserInfoPickup.Name
                Next
                '宛先名称をセッション変数にセット
                Session("AddresseeName") = .AddresseeName

                '部署情報の全体部署を取得（宛先人所属判定用）
                If Not .SectGetToTable(.cn3, .cmd3, .dr3, SectionCount, .WkSectionInfoTBL, ErrorCode) _
                        AndAlso ErrorCode <> "" Then
                    ' A failure is only a false result together with a non-empty code. A false
                    ' result with an empty code continues with whatever SectionCount came back,
                    ' and the individual-section lookup below follows the same rule.
                    Select Case ErrorCode
                        Case "3038"
                            Session("EMsg") = CStr(Session("Msg3038")) & "(" & "3036" & ")"
                        Case "3039"
                            Session("EMsg") = CStr(Session("Msg3039")) & "(" & "3036" & ")"
                        Case "3040"
                            Session("EMsg") = CStr(Session("Msg3040")) & "(" & "3036" & ")"
                        Case "3041"
                            Session("EMsg") = CStr(Session("Msg3041")) & "(" & "3036" & ")"
                    End Select
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                    Response.Redirect("OtherError.aspx")
                End If
                '部署情報の個別部署を取得（宛先人所属判定用）
                If Not .IndSectGetToTable(.cn3, .cmd3, .dr3, IndSectCount, .WkIndSectionInfoTBL, ErrorCode) _
                        AndAlso ErrorCode <> "" Then
                    Select Case ErrorCode
                        Case "3038"
                            Session("EMsg") = CStr(Session("Msg2028")) & "(" & "3037" & ")"
                        Case "3039"
                            Session("EMsg") = CStr(Session("Msg2029")) & "(" & "3037" & ")"
                        Case "3040"
                            Session("EMsg") = CStr(Session("Msg2030")) & "(" & "3037" & ")"
                        Case "3041"
                            Session("EMsg") = CStr(Session("Msg2031")) & "(" & "3037" & ")"
                    End Select
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                    Response.Redirect("OtherError.aspx")
                End If

                '宛先人の所属部署を求める
                ReDim .SectionName(.AddresseeInfoCount)
                ' Each addressee's section name is matched by SCode, first in the general sections
                ' and then in the individual ones. An unmatched code leaves an empty name.
                For j = 1 To .AddresseeInfoCount
                    Dim Found As Boolean = False

                    .SectionName(j) = ""
                    'まず、利用者部署から検索
                    If SectionCount > 0 Then
                        For k = 1 To SectionCount
                            If .WkSectionInfoTBL(k).SCode = .AddresseeInfoTBL(j).SCode Then
                                .SectionName(j) = .WkSectionInfoTBL(k).Name
                                Found = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not Found AndAlso IndSectCount > 0 Then
                        '個別部署から検索
                        For k = 1 To IndSectCount
                            If .WkIndSectionInfoTBL(k).SCode = .AddresseeInfoTBL(j).SCode Then
                                .SectionName(j) = .WkIndSectionInfoTBL(k).Name
                                Found = True
                                Exit For
                            End If
                        Next
                    End If
                Next
                Session("SectionName") = .SectionName

                '（送信）添付資料情報を取得 	
                .SAttachFileGetbyDataNo(.cn3, .cmd3, .dr3, DataNoWk, RecCnt, ErrorCode)
                ' RecCnt is overwritten by each lookup, so the decisions below use the master's
                ' own counts, such as SAttachFileCount.
                If ErrorCode <> "" Then
                    Select Case ErrorCode
                        Case "3014"
                            Session("EMsg") = CStr(Session("Msg3014")) & "(" & "3017" & ")"
                        Case "3015"
                            Session("EMsg") = CStr(Session("Msg3015")) & "(" & "3017" & ")"
                        Case "3016"
                            Session("EMsg") = CStr(Session("Msg3016")) & "(" & "3017" & ")"
                        Case "3017"
                            Session("EMsg") = CStr(Session("Msg3017")) & "(" & "3017" & ")"
                    End Select
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                    Response.Redirect("OtherError.aspx")
                End If
                ' With no files, the session entries are cleared and the count set to 0, so the
                ' detail page never sees files from a previously opened item. The same pattern
                ' follows for reply files and responses.
                If .SAttachFileCount > 0 Then
                    Session("SAttachFile") = .SAttachFileTBL
                    Session("SAttachFileCount") = .SAttachFileCount
                Else
                    ReDim .SAttachFileTBL(1)
                    .SAttachFileTBL = Nothing
                    Session("SAttachFile") = Nothing
                    Session("SAttachFileCount") = 0
                End If

                '　応答添付資料情報を取得 	
                .RAttachFileGetbyDataNo(.cn3, .cmd3, .dr3, DataNoWk, RecCnt, ErrorCode)
                If ErrorCode <> "" Then
                    Select Case ErrorCode
                        Case "3018"
                            Session("EMsg") = CStr(Session("Msg3018")) & "(" & "3018" & ")"
                        Case "3019"
                            Session("EMsg") = CStr(Session("Msg3019")) & "(" & "3018" & ")"
                        Case "3020"
                            Session("EMsg") = CStr(Session("Msg3020")) & "(" & "3018" & ")"
                        Case "3021"
                            Session("EMsg") = CStr(Session("Msg3021")) & "(" & "3018" & ")"
                    End Select
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                    Response.Redirect("OtherError.aspx")
                End If
                If .RAttachFileCount > 0 Then
                    Session("RAttachFile") = .RAttachFileTBL
                    Session("RAttachFileCount") = .RAttachFileCount
                Else
                    ReDim .RAttachFileTBL(1)
                    .RAttachFileTBL = Nothing
                    Session("RAttachFile") = Nothing
                    Session("RAttachFileCount") = 0
                End If

                '応答情報を取得
                .ResponseInfoGetByDataNo(.cn3, .cmd3, .dr3, DataNoWk, RecCnt, ErrorCode)
                If ErrorCode <> "" Then
                    Select Case ErrorCode
                        Case "3009"
                            Session("EMsg") = CStr(Session("Msg3009")) & "(" & "3015" & ")"
                        Case "3010"
                            Session("EMsg") = CStr(Session("Msg3010")) & "(" & "3015" & ")"
                        Case "3011"
                            Session("EMsg") = CStr(Session("Msg3011")) & "(" & "3015" & ")"
                        Case "3012"
                            Session("EMsg") = CStr(Session("Msg3012")) & "(" & "3015" & ")"
                    End Select
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                    Response.Redirect("OtherError.aspx")
                End If
                If .ResponseInfoCount > 0 Then
                    Session("ResponseInfo") = .ResponseInfoTBL
                    Session("ResponseInfoCount") = .ResponseInfoCount
                Else
                    ReDim .ResponseInfoTBL(1)
                    .ResponseInfoTBL = Nothing
                    Session("ResponseInfo") = Nothing
                    Session("ResponseInfoCount") = 0
                End If

                '（応答）添付資料情報を取得 	
                .ResponseAttachFileCount = 0
                ' Attachments are fetched one response at a time into ResponseAttachFileTempTBL
                ' and appended to ResponseAttachFileTBL.
                If .ResponseInfoCount > 0 Then
                    For j = 1 To .ResponseInfoCount
                        .ResponseAttachFileGetbyResponseNo(.cn3, .cmd3, .dr3, .ResponseInfoTBL(j).ResponseNo, RecCnt, ErrorCode)
                        If ErrorCode <> "" Then
                            Select Case ErrorCode
                                Case "3022"
                                    Session("EMsg") = CStr(Session("Msg3022")) & "(" & "3019" & ")"
                                Case "3023"
                                    Session("EMsg") = CStr(Session("Msg3023")) & "(" & "3019" & ")"
                                Case "3024"
                                    Session("EMsg") = CStr(Session("Msg3024")) & "(" & "3019" & ")"
                                Case "3025"
                                    Session("EMsg") = CStr(Session("Msg3025")) & "(" & "3019" & ")"
                            End Select
                            .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, ErrorCode)
                            Response.Redirect("OtherError.aspx")
                        End If
                        ' Appends this response's files after those already gathered. With two
                        ' files on the first response and three on the second, the first pass
                        ' sizes the table to 2 and fills slots 1 and 2. The second pass grows it
                        ' to 5, keeping the first two, fills slots 3 to 5 and leaves the count at
                        ' 5.
                        If RecCnt > 0 Then
                            If .ResponseAttachFileCount = 0 Then
                                ReDim .ResponseAttachFileTBL(RecCnt)
                            Else
                                ReDim Preserve .ResponseAttachFileTBL(.ResponseAttachFileCount + RecCnt)
                            End If
                            For k = 1 To RecCnt
                                .ResponseAttachFileTBL(.ResponseAttachFileCount + k) = .ResponseAttachFileTempTBL(k)
                            Next
                            .ResponseAttachFileCount += RecCnt
                        End If
                    Next
                End If
                If .ResponseAttachFileCount > 0 Then
                    Session("ResponseAttachFile") = .ResponseAttachFileTBL
                    Session("ResponseAttachFileCount") = .ResponseAttachFileCount
                Else
                    ReDim .ResponseAttachFileTBL(1)
                    .ResponseAttachFileTBL = Nothing
                    Session("ResponseAttachFile") = Nothing
                    Session("ResponseAttachFileCount") = 0
                End If

                ' The 1-based index and the row itself let the detail page find the item in the
                ' session table.
                Session("SendIndex") = i
                Session("SendDetail") = .DataInfoTBL(i)

                Response.Redirect("VelvoMexSendDetail.aspx")
            End With
        End If
    End Sub

    Protected Sub ButtonSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSort.Click
        With Master
            ' Fewer than two rows need no sorting, and no redraw happens.
            If .DataInfoCount < 2 Then
                Exit Sub
            End If

            'テーブルソート
            TBLSort(RBLSort.SelectedIndex, RBLOrder.SelectedIndex)
            ' The grid is rebuilt because Page_Load bound it before the sort.
            Call DispArrange()
        End With
    End Sub

    Private Sub TBLSort(ByVal Sort As Integer, ByVal Order As Integer)
        Dim i As Integer
        Dim SWOK As Boolean

        ' A negative index means no radio option is selected, so nothing happens.
        If Sort < 0 Then
            Exit Sub
        End If
        If Order < 0 Then
            Exit Sub
        End If

        With Master
            If .DataInfoCount < 2 Then
                Exit Sub
            End If

            ' Bubble sort over adjacent pairs, repeated until a full pass makes no swap. Order 0
            ' swaps when the left value is smaller, giving descending order; Order 1 swaps when it
            ' is larger, giving ascending order.
            Do
                SWOK = False
                For i = 1 To (.DataInfoCount - 1)
                    ' Sort 0 compares subjects, 1 start dates and 2 end dates. Any other value
                    ' never swaps, so a single pass ends the loop.
                    Select Case Sort
                        Case 0
                            Select Case Order
                                Case 0
                                    If .DataInfoTBL(i).Subject < .DataInfoTBL(i + 1).Subject Then
                                        .DataInfoPickUp = .DataInfoTBL(i)
                                        .DataInfoTBL(i) = .DataInfoTBL(i + 1)
                                        .DataInfoTBL(i + 1) = .DataInfoPickUp
                                        SWOK = True
                                    End If
                                Case 1
                                    If .DataInfoTBL(i).Subject > .DataInfoTBL(i + 1).Subject Then
                                        .DataInfoPickUp = .DataInfoTBL(i)
                                        .DataInfoTBL(i) = .DataInfoTBL(i + 1)
                                        .DataInfoTBL(i + 1) = .DataInfoPickUp
                                        SWOK = True
                                    End If
                            End Select
                        Case 1
                            Select Case Order
                                Case 0
                                    If .DataInfoTBL(i).SRead < .DataInfoTBL(i + 1).SRead Then
                                        .DataInfoPickUp = .DataInfoTBL(i)
                                        .DataInfoTBL(i) = .DataInfoTBL(i + 1)
                                        .DataInfoTBL(i + 1) = .DataInfoPickUp
                                        SWOK = True
                                    End If
                                Case 1
                                    If .DataInfoTBL(i).SRead > .DataInfoTBL(i + 1).SRead Then
                                        .DataInfoPickUp = .DataInfoTBL(i)
                                        .DataInfoTBL(i) = .DataInfoTBL(i + 1)
                                        .DataInfoTBL(i + 1) = .DataInfoPickUp
                                        SWOK = True
                                    End If
                            End Select
                        Case 2
                            Select Case Order
                                Case 0
                                    ' Two dated rows compare by end date. A mixed pair swaps when
                                    ' the right row has no end date, so rows with no end date rise
                                    ' to the front in descending order. Two rows with no end date
                                    ' never swap.
                                    If ((.DataInfoTBL(i).ERead < .DataInfoTBL(i + 1).ERead) _
                                            And (Not .DataInfoTBL(i + 1).InfiniteRead) _
                                            And (Not .DataInfoTBL(i).InfiniteRead)) _
                                            Or
                                            (Not (.DataInfoTBL(i).InfiniteRead = .DataInfoTBL(i + 1).InfiniteRead) _
                                            And .DataInfoTBL(i + 1).InfiniteRead) Then
                                        .DataInfoPickUp = .DataInfoTBL(i)
                                        .DataInfoTBL(i) = .DataInfoTBL(i + 1)
                                        .DataInfoTBL(i + 1) = .DataInfoPickUp
                                        SWOK = True
                                    End If
                                Case 1
                                    ' The mirror case: a mixed pair swaps when the left row has no
                                    ' end date, so rows with no end date sink to the end in
                                    ' ascending order.
                                    If ((.DataInfoTBL(i).ERead > .DataInfoTBL(i + 1).ERead) _
                                            And (Not .DataInfoTBL(i + 1).InfiniteRead) _
                                            And (Not .DataInfoTBL(i).InfiniteRead)) _
                                            Or
                                            (Not (.DataInfoTBL(i).InfiniteRead = .DataInfoTBL(i + 1).InfiniteRead) _
                                            And .DataInfoTBL(i).InfiniteRead) Then
                                        .DataInfoPickUp = .DataInfoTBL(i)
                                        .DataInfoTBL(i) = .DataInfoTBL(i + 1)
                                        .DataInfoTBL(i + 1) = .DataInfoPickUp
                                        SWOK = True
                                    End If
                            End Select
                        Case Else
                    End Select
                Next i
            Loop While SWOK
            ' The sorted table is saved so later requests restore it in this order.
            Session("SendInfo") = .DataInfoTBL
        End With
    End Sub

    ''' <summary>
    ''' Dismisses the evaluation-limit message shown by ButtonNew and re-enables the controls that
    ''' AllDisable turned off.
    ''' </summary>
    Protected Sub ButtonAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAccept.Click
        Call AllEnable()
        lblEvalError.Visible = False
        ButtonAccept.Visible = False
    End Sub

    ''' <summary>
    ''' Disables the grid, the sort controls and the delete and new buttons. The return and logout
    ''' buttons stay usable.
    ''' </summary>
    Private Sub AllDisable()
        GV.Enabled = False
        RBLSort.Enabled = False
        RBLOrder.Enabled = False
        ButtonSort.Enabled = False
        ButtonDelete.Enabled = False
        ButtonNew.Enabled = False
    End Sub

    Private Sub AllEnable()
        GV.Enabled = True
        RBLSort.Enabled = True
        RBLOrder.Enabled = True
        ButtonSort.Enabled = True
        ButtonDelete.Enabled = True
        ButtonNew.Enabled = True
    End Sub

    ''' <summary>
    ''' Hides the no-addressee message that GV_RowCommand shows.
    ''' </summary>
    Protected Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ErrMsgDisp(False)
    End Sub

    ''' <summary>
    ''' Shows or hides the no-addressee message together with its cancel button.
    ''' </summary>
    Private Sub ErrMsgDisp(ByVal Sw As Boolean)
        lblNoAddressee.Visible = Sw
        ButtonCancel.Visible = Sw
    End Sub

    ''' <summary>
    ''' Each tick hands over to the master's TimerWatch; the timer was started by TimerInit during
    ''' the first database load.
    ''' </summary>
    Protected Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        With Master
            .TimerWatch()
        End With
    End Sub

    ''' <summary>
    ''' The second return and logout buttons reuse the same handlers, so both sets of buttons behave
    ''' the same.
    ''' </summary>
    Protected Sub ButtonReturn2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonReturn2.Click
        Call ButtonRetrun_Click(sender, e)
    End Sub
    Protected Sub ButtonLogOut2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLogOut2.Click
        Call ButtonLogout_Click(sender, e)
    End Sub
End Class
