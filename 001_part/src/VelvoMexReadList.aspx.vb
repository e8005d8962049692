' Shows the signed-in user's received items in a sortable grid and leads on to an item's detail
' page, the menu or logout. On a first visit DataInfoGet loads the rows through Master, drops
' entries not yet open for reading and non-save entries for another code, sorts them by reading
' deadline and caches the count and array in session. Later postbacks rebuild Master's table from
' that cache. DispArrange turns Master.ReadDataInfoTBL, read from index 1 up to ReadDataInfoCount,
' into a DataTable for GV, and sorting and row selection work on that same array.
Partial Public Class VelvoMexReadList
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Page-level table and row, rebuilt from scratch by every DispArrange call.
    ''' </summary>
    Dim dt As DataTable
    Dim dr As DataRow

    ''' <summary>
    ''' Page_Load runs before this click handler, so Master.UserInfo is already filled when the log
    ''' record below reads it.
    ''' </summary>
    Protected Sub ButtonLogout_Click(sender As Object, e As EventArgs) Handles ButtonLogout.Click

        Dim rtn As String = ""
        Dim UID As String
        Dim DBKey2 As Date

        With Master
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)

            'ﾛｸﾞ出力(2002)
            If .ControlInfo.LogLoginout = True Then
                Master.LogWkClear(.LogFile)
                .LogFile.LogDate = Now()
                .LogFile.LogCode = "2002"
                .LogFile.UID = .UserInfo.UID
                .LogFile.Name = .UserInfo.Name
                .LogFile.LogData1 = .UserInfo.SCode
                rtn = ""
                ' LogSelectWrite reports failure through rtn. Response.Redirect ends the request,
                ' so a failed log write never reaches the logout step.
                Master.LogSelectWrite(.cn2, .cmd2, .dr2, .ControlInfo, 1, .LogFile, rtn)
                ' The session message keyed by the return code is shown with a fixed code in
                ' parentheses. An unlisted code still redirects, but leaves EMsg unchanged.
                If rtn <> "" Then
                    Select Case rtn
                        Case "2020"
                            Session("EMsg") = Session("Msg2020") + "(" + "4005" + ")"
                        Case "2021"
                            Session("EMsg") = Session("Msg2021") + "(" + "4006" + ")"
                        Case "2022"
                            Session("EMsg") = Session("Msg2022") + "(" + "4007" + ")"
                    End Select
                    Response.Redirect("OtherError.aspx")
                End If
            End If

            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)
            UID = .UserInfo.UID
            DBKey2 = CDate(Session("DBKey2"))
            ' rtn is still empty here: either logging was off, or the log write succeeded and the
            ' failure branch did not redirect.
            .Logout(.cn3, .cmd3, .dr3, UID, DBKey2, rtn)
            If rtn <> "" Then
                Select Case rtn
                    Case "2014"
                        Session("EMsg") = Session("Msg2014") + "(" + "4002" + ")"
                    Case "2019"
                        Session("EMsg") = Session("Msg2019") + "(" + "4003" + ")"
                    Case "2017"
                        Session("EMsg") = Session("Msg2017") + "(" + "4004" + ")"
                End Select
                ' As above, a code outside the three cases redirects without setting EMsg.
                Response.Redirect("OtherError.aspx")
            Else
                Response.Redirect("VelvoMexLogout.aspx")
            End If

        End With

    End Sub

    ''' <summary>
    ''' Clears the cached list so the next visit reloads it from the database, then runs Master's
    ''' common step with code 4001 and returns to the menu.
    ''' </summary>
    Protected Sub ButtonReturn_Click(sender As Object, e As EventArgs) Handles ButtonReturn.Click

        Dim DBKey1 As String
        Dim DBKey2 As Date

        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))

        ' With ReceiveRead cleared, the next DataInfoGet takes its loading branch instead of
        ' restoring from session.
        Session("ReceiveRead") = Nothing

        With Master
            .DataInfoCount = 0
            ReDim .DataInfoTBL(1)
            .DataInfoTBL = Nothing
        End With

        Session("ReceiveCount") = Nothing
        Session("ReceiveInfo") = Nothing

        With Master
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)
            .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "4001")
        End With

        Response.Redirect("VelvoMexMenu.aspx")

    End Sub

    ''' <summary>
    ''' Responses are not cached by the browser. Each load, postbacks included, reloads session
    ''' state into Master before building the grid, because the other handlers read Master's table.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'ﾌﾞﾗｳｻﾞに保存しない
        Response.Cache.SetCacheability(HttpCacheability.NoCache)

        With Master
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)

            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)
            lblUID.Text = .UserInfo.UID
            lblName.Text = .UserInfo.Name
        End With

        ' DataInfoGet must run first: DispArrange only reads Master.ReadDataInfoCount and
        ' ReadDataInfoTBL.
        DataInfoGet()
        DispArrange()

    End Sub

    ''' <summary>
    ''' Fills Master.ReadDataInfoTBL and ReadDataInfoCount, either from the database (ReceiveRead
    ''' unset) or from the session cache.
    ''' </summary>
    Private Sub DataInfoGet()

        Dim DBKey1 As String
        Dim DBKey2 As Date

        Dim i As Integer
        Dim TargetCount As Integer
        Dim rtn As String
        Dim x As Integer

        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))

        With Master

            If Session("ReceiveRead") Is Nothing Then

                ' The timer is initialised only when the list is loaded fresh. Timer1_Tick later
                ' calls TimerWatch.
                .TimerInit()

                'ﾃﾞｰﾀ読込み
                TargetCount = 0
                rtn = ""
                ' Fills Master.ReadDataInfoTBL and returns the row count in TargetCount. A
                ' non-empty rtn marks failure.
                .ReceiveDataInfoTBLAllGet(.cn3, .cmd3, .dr3, .ControlInfo.ExpireDateDisp, False, .UserInfo.UID, TargetCount, rtn)
                If rtn <> "" Then
                    Select Case rtn
                        Case "3001"
                            Session("EMsg") = Session("Msg3001") + "(" + "4008" + ")"
                        Case "3002"
                            Session("EMsg") = Session("Msg3002") + "(" + "4008" + ")"
                        Case "3003"
                            Session("EMsg") = Session("Msg3003") + "(" + "4008" + ")"
                        Case "3004"
                            Session("EMsg") = Session("Msg3004") + "(" + "4008" + ")"
                        Case "3005"
                            Session("EMsg") = Session("Msg3005") + "(" + "4008" + ")"
                        Case "3006"
                            Session("EMsg") = Session("Msg3006") + "(" + "4008" + ")"
                        Case "3007"
                            Session("EMsg") = Session("Msg3007") + "(" + "4008" + ")"
                        Case "3008"
                            Session("EMsg") = Session("Msg3008") + "(" + "4008" + ")"
                        Case "3009"
                            Session("EMsg") = Session("Msg3009") + "(" + "4008" + ")"
                        Case "3010"
                            Session("EMsg") = Session("Msg3010") + "(" + "4008" + ")"
                        Case "3011"
                            Session("EMsg") = Session("Msg3011") + "(" + "4008" + ")"
                        Case "3012"
                            Session("EMsg") = Session("Msg3012") + "(" + "4008" + ")"
                    End Select
                    ' On a load failure the session is logged out before the redirect to the error
                    ' page.
                    .Logout(.cn4, .cmd4, .dr4, DBKey1, DBKey2, rtn)
                    Response.Redirect("OtherError.aspx")
                End If

                '閲覧開始前のﾃﾞｰﾀを削除
                If TargetCount > 0 Then
                    ' Compacts the array in place: x trails i, so each kept entry moves down to
                    ' the next free slot, and order is kept.
                    x = 0
                    For i = 1 To TargetCount
                        ' Keeps entries whose reading start date is before today, or is today once
                        ' the current hour has reached ReadFirst. For example, with ReadFirst 9,
                        ' an entry starting today is dropped at 08:59 and kept from 09:00. Entries
                        ' starting later are dropped.
                        If .ReadDataInfoTBL(i).SRead.Date < Now.Date Or (.ReadDataInfoTBL(i).SRead.Date = Now.Date And CInt(Session("ReadFirst")) <= Now.Hour) Then
                            x = x + 1
                            .ReadDataInfoTBL(x) = .ReadDataInfoTBL(i)
                        End If
                    Next
                    ' ReDim Preserve trims the array to the kept entries. If none remain,
                    ' TargetCount is 0 and the next filter is skipped.
                    TargetCount = x
                    ReDim Preserve .ReadDataInfoTBL(TargetCount)
                End If

                '非保存ﾃﾞｰﾀ、自分宛以外のﾃﾞｰﾀを削除
                If TargetCount > 0 Then
                    x = 0
                    For i = 1 To TargetCount
                        ' Non-save entries stay only when their Scode equals the user's SCode.
                        ' Every other entry stays.
                        If .ReadDataInfoTBL(i).NonSave = True Then
                            If .ReadDataInfoTBL(i).Scode = .UserInfo.SCode Then
                                x = x + 1
                                .ReadDataInfoTBL(x) = .ReadDataInfoTBL(i)
                            End If
                        Else
                            x = x + 1
                            .ReadDataInfoTBL(x) = .ReadDataInfoTBL(i)
                        End If
                    Next
                    TargetCount = x
                    ReDim Preserve .ReadDataInfoTBL(TargetCount)
                End If

                ' TBLSort reads this count, so it must be set before the sort.
                .ReadDataInfoCount = TargetCount

                ' The default order is reading deadline ascending (Sort 2, Order 1).
                If TargetCount > 0 Then
                    TBLSort(2, 1)
                End If
                ' The count is cached even when it is 0, so a later postback restores an empty
                ' list without querying again.
                Session("ReceiveCount") = .ReadDataInfoCount
                If TargetCount > 0 Then
                    Session("ReceiveInfo") = .ReadDataInfoTBL
                Else
                    Session("ReceiveInfo") = Nothing
                End If

                'ﾘｽﾄ保存
                Session("ReceiveRead") = "Read"
                ' Focus moves to the grid only on the first load, not on postbacks that restore
                ' from the cache.
                GV.Focus()

            Else

                ' The cached array replaces Master's table, so the order is whatever the last
                ' TBLSort stored.
                .ReadDataInfoCount = CInt(Session("ReceiveCount"))
                If .ReadDataInfoCount > 0 Then
                    ReDim .ReadDataInfoTBL(.ReadDataInfoCount)
                    .ReadDataInfoTBL = CType(Session("ReceiveInfo"), MP.ReadDataInfo_STR())
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Bubble sort of Master.ReadDataInfoTBL over indices 1 to ReadDataInfoCount, using
    ''' ReadDataInfoPickUp as the swap buffer. The result is written back to the session cache.
    ''' </summary>
    Private Sub TBLSort(ByVal Sort As Integer, ByVal Order As Integer)

        '   Sort   0:件名
        '          1:送信者
        '          2:ERead
        '   Order  0:降順
        '          1:昇順

        Dim i As Integer
        Dim flg As Boolean

        ' A negative argument, such as a radio list with nothing selected (SelectedIndex -1),
        ' leaves the order unchanged.
        If Sort < 0 Then
            Exit Sub
        End If
        If Order < 0 Then
            Exit Sub
        End If

        With Master
            ' Zero or one entry is already in order.
            If .ReadDataInfoCount < 2 Then
                Exit Sub
            End If

            ' Repeats full passes until one pass makes no swap. Values of Sort above 2 or Order
            ' above 1 match no case, so one pass runs and the loop ends.
            Do
                flg = False

                For i = 1 To .ReadDataInfoCount - 1
                    Select Case Sort
                        Case 0  '件名
                            Select Case Order
                                Case 0
                                    If .ReadDataInfoTBL(i).Subject < .ReadDataInfoTBL(i + 1).Subject Then
                                        .ReadDataInfoPickUp = .ReadDataInfoTBL(i)
                                        .ReadDataInfoTBL(i) = .ReadDataInfoTBL(i + 1)
                                        .ReadDataInfoTBL(i + 1) = .ReadDataInfoPickUp
                                        flg = True
                                    End If
                                Case 1
                                    If .ReadDataInfoTBL(i).Subject > .ReadDataInfoTBL(i + 1).Subject Then
                                        .ReadDataInfoPickUp = .ReadDataInfoTBL(i)
                                        .ReadDataInfoTBL(i) = .ReadDataInfoTBL(i + 1)
                                        .ReadDataInfoTBL(i + 1) = .ReadDataInfoPickUp
                                        flg = True
                                    End If
                            End Select

                        Case 1  '送信者
                            Select Case Order
                                Case 0
                                    If .ReadDataInfoTBL(i).SenderName < .ReadDataInfoTBL(i + 1).SenderName Then
                                        .ReadDataInfoPickUp = .ReadDataInfoTBL(i)
                                        .ReadDataInfoTBL(i) = .ReadDataInfoTBL(i + 1)
                                        .ReadDataInfoTBL(i + 1) = .ReadDataInfoPickUp
                                        flg = True
                                    End If
                                Case 1
                                    If .ReadDataInfoTBL(i).SenderName > .ReadDataInfoTBL(i + 1).SenderName Then
                                        .ReadDataInfoPickUp = .ReadDataInfoTBL(i)
                                        .ReadDataInfoTBL(i) = .ReadDataInfoTBL(i + 1)
                                        .ReadDataInfoTBL(i + 1) = .ReadDataInfoPickUp
                                        flg = True
                                    End If
                            End Select

                        ' Entries with no reading limit (InfiniteRead) are never reordered among
                        ' themselves. They are only moved past dated entries.
                        Case 2  '閲覧期限
                            Select Case Order
                                Case 0
                                    ' Descending: dated entries are compared by ERead, and an
                                    ' unlimited entry is swapped ahead of a dated one, so
                                    ' unlimited entries come first.
                                    If (.ReadDataInfoTBL(i).ERead < .ReadDataInfoTBL(i + 1).ERead And .ReadDataInfoTBL(i + 1).InfiniteRead = False And .ReadDataInfoTBL(i).InfiniteRead = False) Or _
                                                                                                                                             (.ReadDataInfoTBL(i).InfiniteRead <> .ReadDataInfoTBL(i + 1).InfiniteRead And .ReadDataInfoTBL(i + 1).InfiniteRead = True) Then
                                        .ReadDataInfoPickUp = .ReadDataInfoTBL(i)
                                        .ReadDataInfoTBL(i) = .ReadDataInfoTBL(i + 1)
                                        .ReadDataInfoTBL(i + 1) = .ReadDataInfoPickUp
                                        flg = True
                                    End If
                                Case 1
                                    ' Ascending: an unlimited entry is swapped behind a dated one.
                                    ' For example, dated day 5, unlimited, dated day 3 becomes day
                                    ' 5, day 3, unlimited after pass 1, then day 3, day 5,
                                    ' unlimited after pass 2.
                                    If (.ReadDataInfoTBL(i).ERead > .ReadDataInfoTBL(i + 1).ERead And .ReadDataInfoTBL(i + 1).InfiniteRead = False And .ReadDataInfoTBL(i).InfiniteRead = False) Or _
                                                                                                                                             (.ReadDataInfoTBL(i).InfiniteRead <> .ReadDataInfoTBL(i + 1).InfiniteRead And .ReadDataInfoTBL(i).InfiniteRead = True) Then
                                        .ReadDataInfoPickUp = .ReadDataInfoTBL(i)
                                        .ReadDataInfoTBL(i) = .ReadDataInfoTBL(i + 1)
                                        .ReadDataInfoTBL(i + 1) = .ReadDataInfoPickUp
                                        flg = True
                                    End If
                            End Select

                    End Select
                Next

            Loop While flg = True

            ' Storing the sorted array means later postbacks, and the DispNo lookup in
            ' GV_RowCommand, see this order.
            Session("ReceiveInfo") = .ReadDataInfoTBL
        End With

    End Sub

    ''' <summary>
    ''' Builds one grid row per entry in array order, so grid position and table index match. That
    ''' mapping is what GV_RowCommand relies on.
    ''' </summary>
    Private Sub DispArrange()

        dt = New DataTable()
        With dt.Columns
            .Add(New DataColumn("Subject", GetType(String)))
            .Add(New DataColumn("Sender", GetType(String)))
            .Add(New DataColumn("ERead", GetType(String)))
            .Add(New DataColumn("Warn", GetType(String)))
            .Add(New DataColumn("Read", GetType(String)))
            .Add(New DataColumn("Response", GetType(String)))
        End With

        With Master
            ' The row is filled with subject, sender, deadline text, warning, read mark and reply
            ' mark.
            If .ReadDataInfoCount > 0 Then
                For i As Integer = 1 To .ReadDataInfoCount
                    dr = dt.NewRow
                    dr.Item(0) = .ReadDataInfoTBL(i).Subject
                    dr.Item(1) = .ReadDataInfoTBL(i).SenderName
                    ' The deadline shows as year, month and day with Japanese unit characters, or
                    ' as the no-deadline text for unlimited entries.
                    If .ReadDataInfoTBL(i).InfiniteRead = False Then
                        dr.Item(2) = .ReadDataInfoTBL(i).ERead.Year & "年" & .ReadDataInfoTBL(i).ERead.Month & "月" & .ReadDataInfoTBL(i).ERead.Day & "日"
                    Else
                        dr.Item(2) = "期限なし"
                    End If
                    ' Warning priority: none for unlimited entries, then expired if the deadline
                    ' date is before today, then due soon if WarningDate is before today.
                    If .ReadDataInfoTBL(i).InfiniteRead = True Then
                        dr.Item(3) = ""
                    Else
                        If .ReadDataInfoTBL(i).ERead.Date < Now.Date Then
                            dr.Item(3) = "期限切れ"
                        Else
                            If .ReadDataInfoTBL(i).WarningDate.Date < Now.Date Then
                                dr.Item(3) = "期限迫る"
                            Else
                                dr.Item(3) = ""
                            End If
                        End If
                    End If
                    If .ReadDataInfoTBL(i).ReadMark = True Then
                        dr.Item(4) = "既読"
                    Else
                        dr.Item(4) = ""
                    End If
                    If .ReadDataInfoTBL(i).Response = True Then
                        dr.Item(5) = "返信済"
                    Else
                        dr.Item(5) = ""
                    End If
                    dt.Rows.Add(dr)
                Next

            Else

                ' With no entries, one blank row is bound so the grid still renders a row.
                dr = dt.NewRow
                dr.Item(0) = ""
                dr.Item(1) = ""
                dr.Item(2) = ""
                dr.Item(3) = ""
                dr.Item(4) = ""
                dr.Item(5) = ""
                dt.Rows.Add(dr)

            End If
        End With

        With GV
            .DataSource = dt
            .DataBind()
            ' This runs only for that placeholder row, which GV.Rows(0) is guaranteed to be.
            If Master.ReadDataInfoCount <= 0 Then
                GV.Rows(0).Cells(4).Text = ""
            End If
        End With

        With Master
            ' Sorting is offered only when there are at least two entries, matching the early
            ' exits in ButtonSort_Click and TBLSort.
            If .ReadDataInfoCount <= 1 Then
                PanelSort.Visible = False
            Else
                PanelSort.Visible = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' Opens an item's detail page, unless its dated reading deadline has passed.
    ''' </summary>
    Protected Sub GV_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles GV.RowCommand

        Dim DBKey1 As String
        Dim DBKey2 As Date

        ' CommandArgument is the row index within the current grid page, and GV.Rows is indexed by
        ' it before the command name is checked.
        Dim index As Integer = Convert.ToInt32(e.CommandArgument)
        Dim gvrow As GridViewRow = GV.Rows(index)
        Dim DataNo As Integer
        Dim DispNo As Integer

        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))

        ' Turns the page-relative index into the 1-based table index. For example, PageIndex 2,
        ' PageSize 10 and index 3 give 2*10+3+1 = 24.
        DispNo = CInt((GV.PageIndex * GV.PageSize + index + 1))
        If e.CommandName = "Detail" Then
            With Master
                .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)
                ' Master's common step runs with code 4009 before the deadline check, so it also
                ' runs when the item is refused.
                .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "4009")
                ' ERead is compared with the time included against midnight today, so an item
                ' whose deadline is today still opens.
                If .ReadDataInfoTBL(DispNo).InfiniteRead = False Then
                    If .ReadDataInfoTBL(DispNo).ERead < Now.Date Then
                        lblError.Text = Session("Msg3059")
                        lblError.Visible = True
                        Exit Sub
                    Else
                        lblError.Visible = False
                    End If
                Else
                    lblError.Visible = False
                End If
                DataNo = .ReadDataInfoTBL(DispNo).DataNo
                ' The detail page receives the table index, not DataNo. It depends on the cached
                ' array keeping this order.
                Session("ReadTarget") = DispNo
                Session("ReadDetail") = Nothing
                Response.Redirect("VelvoMexReadDetail.aspx")
            End With
        End If

    End Sub

    ''' <summary>
    ''' Sorts by the chosen field and direction, then rebuilds the grid from the re-sorted table.
    ''' </summary>
    Protected Sub ButtonSort_Click(sender As Object, e As EventArgs) Handles ButtonSort.Click

        With Master
            ' The sort panel is hidden for fewer than two entries, and this check guards direct
            ' postbacks as well.
            If .ReadDataInfoCount < 2 Then
                Exit Sub
            End If
            TBLSort(RBLSort.SelectedIndex, RBLOrder.SelectedIndex)
            DispArrange()
            lblError.Visible = False
        End With

    End Sub

    ''' <summary>
    ''' Each tick hands control to Master.TimerWatch, which pairs with the TimerInit call on a fresh
    ''' list load.
    ''' </summary>
    Protected Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        With Master
            .TimerWatch()
        End With

    End Sub

    ''' <summary>
    ''' This second button does exactly what ButtonReturn does. ButtonLogOut2 does the same for
    ''' logout.
    ''' </summary>
    Protected Sub ButtonReturn2_Click(sender As Object, e As EventArgs) Handles ButtonReturn2.Click

        ButtonReturn_Click(sender, e)

    End Sub

    Protected Sub ButtonLogOut2_Click(sender As Object, e As EventArgs) Handles ButtonLogOut2.Click

        ButtonLogout_Click(sender, e)

    End Sub

End Class
