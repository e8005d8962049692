' Shows the detail of one sent item held in session: sender, subject, message, attachment lists,
' reading period, reply settings and a grid of addressees with their read and reply dates.
' Page_Load copies the session tables into the master page's properties on every request. Only
' while Session("SendDone") is empty does it fill the attachment lists, start the timer and log
' the view, then it sets that key to "Done"; the return button clears it again. Grid row commands
' show a reply message or list reply attachments, which ButtonResSave then streams from disk and
' ButtonResSaveCancel hides again. ButtonSave sends the same details as a Shift-JIS CSV download;
' each action first records an operation history entry through CommonPrep with its own code.
Option Explicit On
Imports System.Drawing
Imports System.Text
Imports System.IO

Partial Class VelvoMexSendDetail
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Built afresh in each Page_Load as the grid's data source.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Row being filled for dt; reused for each addressee in turn.
    ''' </summary>
    Dim dr As DataRow

    ''' <summary>
    ''' When the control info asks for login/logout logging, writes a record with code 2002 before
    ''' logging out. An error from either step sets Session("EMsg") and goes to OtherError.aspx;
    ''' success goes to VelvoMexLogout.aspx.
    ''' </summary>
    Protected Sub ButtonLogout_Click(sender As Object, e As EventArgs) Handles ButtonLogout.Click

        Dim ErrorCode As String = ""
        Dim UID As String
        Dim DBKey2 As Date
        With Me.Master

            ' Reloaded from session so that the LogLoginout test below uses this session's
            ' settings.
            .ControlInfo = DirectCast(Session("ControlInfo"), MP.ControlInfo_STR)
            If (.ControlInfo.LogLoginout = True) Then
                '「ログイン/ログアウト」のログ出力を行う
                .LogWkClear(.LogFile)
                .LogFile.LogDate = Now()
                .LogFile.LogCode = "2002"
                .LogFile.UID = .UserInfo.UID
                .LogFile.Name = .UserInfo.Name
                .LogFile.LogData1 = .UserInfo.SCode
                ErrorCode = ""
                ' ErrorCode is cleared just before the call and tested right after, so a non-empty
                ' value comes from this write.
                Call .LogSelectWrite(.cn2, .cmd2, .dr2, .ControlInfo, 1, .LogFile, ErrorCode)
                If (ErrorCode <> "") Then
                    ' Each known code takes its message text from session and appends 3012 in
                    ' parentheses. An unknown code leaves EMsg unchanged but still redirects.
                    Select Case ErrorCode
                        Case "2020"
                            Session("EMsg") = Session("Msg2020") & "(" & "3012" & ")"
                        Case "2021"
                            Session("EMsg") = Session("Msg2021") & "(" & "3012" & ")"
                        Case "2022"
                            Session("EMsg") = Session("Msg2022") & "(" & "3012" & ")"
                        Case Else
                    End Select
                    ' Redirect with no second argument ends the request, so a failed log write
                    ' never reaches the logout below.
                    Response.Redirect("OtherError.aspx")
                End If
            End If

            'ログアウト処理を行う

            .UserInfo = DirectCast(Session("UserInfo"), MP.UserInfo_STR)
            UID = .UserInfo.UID
            DBKey2 = CDate(Session("DBKey2"))

            ' ErrorCode is empty here on both paths, because a non-empty value above has already
            ' redirected.
            Call .Logout(.cn3, .cmd3, .dr3, UID, DBKey2, ErrorCode)
            If (ErrorCode <> "") Then
                ' Same pattern as above, with 3029 appended to the message for logout failures.
                Select Case ErrorCode
                    Case "2014"
                        Session("EMsg") = Session("Msg2014") & "(" & "3029" & ")"
                    Case "2019"
                        Session("EMsg") = Session("Msg2019") & "(" & "3029" & ")"
                    Case "2017"
                        Session("EMsg") = Session("Msg2017") & "(" & "3029" & ")"
                    Case Else
                End Select
                Response.Redirect("OtherError.aspx")
            Else
                Response.Redirect("VelvoMexLogout.aspx")
            End If

        End With

    End Sub

    ''' <summary>
    ''' Records history code 3021 and returns to VelvoMexSendList.aspx.
    ''' </summary>
    Protected Sub ButtonReturn_Click(sender As Object, e As EventArgs) Handles ButtonReturn.Click

        Dim DBKey1 As String = CStr(Session("DBKey1"))
        Dim DBKey2 As Date = CDate(Session("DBKey2"))

        With Me.Master
            .UserInfo = DirectCast(Session("UserInfo"), MP.UserInfo_STR)
            .ControlInfo = DirectCast(Session("ControlInfo"), MP.ControlInfo_STR)
            '共通処理（操作履歴登録）
            Call .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3021")
            ' Clearing the mark makes the next opening of this page a first display again: lists
            ' refilled, timer restarted and the view logged.
            Session("SendDone") = Nothing
            Response.Redirect("VelvoMexSendList.aspx")
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds every label and the addressee grid from session on each request. The attachment
    ''' lists, timer start and view log run only while SendDone is empty.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Disables caching so the browser does not reuse a stored copy of the read and reply
        ' state.
        Response.Cache.SetCacheability(HttpCacheability.NoCache)

        Dim i As Integer
        Dim j As Integer
        Dim DBKey2 As Date
        Dim DoneFlag As Boolean
        Dim WFlag As Boolean
        Dim StrSCode As String
        Dim StrUID As String
        Dim AddressName As String

        'マスターページのプロパティにデータを格納
        With Me.Master

            ' The master page's properties are filled from session at the start of each request,
            ' because the code below reads them at once.
            .ControlInfo = DirectCast(Session("ControlInfo"), MP.ControlInfo_STR)
            .UserInfo = DirectCast(Session("UserInfo"), MP.UserInfo_STR)

            lblUID.Text = .UserInfo.UID
            lblName.Text = .UserInfo.Name
            DBKey2 = CDate(Session("DBKey2"))

        End With


        With Me.Master

            'データ格納
            .DataInfoPickUp = DirectCast(Session("SendDetail"), MP.DataInfo_STR)
            ' Sets the default download name only while the box is empty, so a name the user typed
            ' is kept. The parts are Subject, "_", then year, month, day, hour, minute and second
            ' without zero padding, then DataNo and "_Result". Hour 9 and minute 5 therefore
            ' appear as "95".
            If (txtSave.Text = "") Then
                txtSave.Text = .DataInfoPickUp.Subject & "_" & Now.Year & Now.Month & Now.Day & Now.Hour & Now.Minute & Now.Second & .DataInfoPickUp.DataNo.ToString & "_Result"
            End If

            'セッション変数からデータを取り出し
            .AddresseeInfoCount = CType(Session("AddresseeInfoCount"), Integer)
            ' Each table is taken from session only when its count is positive. The loops below
            ' run from 1 to the count, so they skip the tables when it is zero.
            If (.AddresseeInfoCount > 0) Then
                ReDim .AddresseeInfoTBL(.AddresseeInfoCount)
                .AddresseeInfoTBL = DirectCast(Session("AddresseeInfo"), MP.AddresseeInfo_STR())

                ReDim .AddresseeName(.AddresseeInfoCount)
                .AddresseeName = DirectCast(Session("AddresseeName"), String())

                ReDim .SectionName(.AddresseeInfoCount)
                .SectionName = DirectCast(Session("SectionName"), String())
            End If
            .SAttachFileCount = CType(Session("SAttachFileCount"), Integer)
            If (.SAttachFileCount > 0) Then
                ReDim .SAttachFileTBL(.SAttachFileCount)
                .SAttachFileTBL = DirectCast(Session("SAttachFile"), MP.AttachFile_STR())
            End If

            ' Reply attachment names, filtered by DataNo for DDLRAttach below.
            .RAttachFileCount = CType(Session("RAttachFileCount"), Integer)
            If (.RAttachFileCount > 0) Then
                ReDim .RAttachFileTBL(.RAttachFileCount)
                .RAttachFileTBL = DirectCast(Session("RAttachFile"), MP.AttachFile_STR())
            End If

            ' Replies, matched to addressees by UID (and DataNo in the grid and CSV).
            .ResponseInfoCount = CType(Session("ResponseInfoCount"), Integer)
            If (.ResponseInfoCount > 0) Then
                ReDim .ResponseInfoTBL(.ResponseInfoCount)
                .ResponseInfoTBL = DirectCast(Session("ResponseInfo"), MP.ResponseInfo_STR())
            End If

            ' Files attached to replies, linked to a reply through ResponseNo for the ResSave row
            ' command.
            .ResponseAttachFileCount = CType(Session("ResponseAttachFileCount"), Integer)
            If (.ResponseAttachFileCount > 0) Then
                ReDim .ResponseAttachFileTBL(.ResponseAttachFileCount)
                .ResponseAttachFileTBL = DirectCast(Session("ResponseAttachFile"), MP.ResponseAttachFile_STR())
            End If

            With .DataInfoPickUp

                'データの表示

                lblSenderName.Text = .SenderName
                lblSubject.Text = .Subject
                txtMessage.Text = .Message

                '初回表示時に処理する内容
                If (Session("SendDone") = Nothing) Then

                    'ダウンロードデータの置き場を初期化

                    Session("DownLoad") = Nothing


                    'タイマーの計測を開始する

                    With Me.Master
                        ' Runs only on first display, so postbacks such as row commands or Timer1
                        ' ticks do not call TimerInit again.
                        Call .TimerInit()
                    End With

                    With Me.Master

                        '添付ファイルの表示
                        DoneFlag = False
                        ' Adds the name of each send attachment whose DataNo matches the shown
                        ' item. The placeholder is added when the count is zero or nothing
                        ' matched, so the list is never empty.
                        If (.SAttachFileCount > 0) Then
                            For i = 1 To .SAttachFileCount
                                If (.DataInfoPickUp.DataNo = .SAttachFileTBL(i).DataNo) Then
                                    DDLSAttach.Items.Add(.SAttachFileTBL(i).FName)
                                    DoneFlag = True
                                End If
                            Next
                            If (DoneFlag = False) Then
                                DDLSAttach.Items.Add("添付ファイルなし")
                            End If
                        Else
                            DDLSAttach.Items.Add("添付ファイルなし")
                        End If

                        '返信添付ファイルの表示
                        If (.RAttachFileCount > 0) Then
                            ' Reset here because DoneFlag still holds the result of the
                            ' send-attachment pass.
                            DoneFlag = False
                            For i = 1 To .RAttachFileCount
                                If (.DataInfoPickUp.DataNo = .RAttachFileTBL(i).DataNo) Then
                                    DDLRAttach.Items.Add(.RAttachFileTBL(i).FName)
                                    DoneFlag = True
                                End If
                            Next
                            If (DoneFlag = False) Then
                                DDLRAttach.Items.Add("返信添付ファイルなし")
                            End If
                        Else
                            DDLRAttach.Items.Add("返信添付ファイルなし")
                        End If

                        'ログ出力
                        .LogWk(1) = .DataInfoPickUp.DataNo
                        .LogWk(2) = .DataInfoPickUp.Subject
                        Call .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 9, "3002", 2, .LogWk, "3102")

                    End With

                    '中身を見るボタンに自動フォーカス
                    GV.Focus()

                End If

                '閲覧開始日付
                lblDispDate.Text = .SRead.Year & "年" & .SRead.Month & "月" & .SRead.Day & "日"

                '閲覧期限設定
                If (.InfiniteRead = True) Then
                    lblDispLimit.Text = "期限なし"
                Else
                    ' Dates are written as year年month月day日 without padding.
                    lblDispLimit.Text = .ERead.Year & "年" & .ERead.Month & "月" & .ERead.Day & "日"
                    ' Only the date parts are compared. The limit turns red from the day after
                    ' ERead, so the last allowed day itself stays normal.
                    If (.ERead.Date < Now.Date) Then
                        lblDispLimit.ForeColor = Color.Red
                    End If
                End If

                '警告日付設定
                If (.InfiniteRead = True) Then
                    ' With no reading limit the warning date is left blank on screen, though the
                    ' CSV still writes it.
                    lblWarning.Text = ""
                Else
                    lblWarning.Text = .WarningDate.Year & "年" & .WarningDate.Month & "月" & .WarningDate.Day & "日"
                    ' Unlike the limit, <= turns the warning red on the warning day itself.
                    If (.WarningDate.Date <= Now.Date) Then
                        lblWarning.ForeColor = Color.Red
                    End If
                End If

                '返信要否設定
                Select Case .ResponseFlag
                    ' Values 0, 1 and 2 are the only ones handled; any other value leaves the
                    ' label text as it was.
                    Case 0
                        lblResponse.Text = "返信不要"
                    Case 1
                        lblResponse.Text = "返信要"
                    Case 2
                        lblResponse.Text = "添付ファイルで返信要"
                End Select

                '送信通知メール送信
                If (.MailNotice = True) Then
                    lblMailNotice.Text = "あり"
                Else
                    lblMailNotice.Text = "なし"
                End If

                '返信受信メール通知
                If (.MailResRequest = True) Then
                    lblMailResRequest.Text = "あり"
                Else
                    lblMailResRequest.Text = "なし"
                End If

            End With

            'データテーブル作成
            dt = New DataTable()
            ' All four columns are strings, so dates are formatted before they go into the table.
            ' The grid code below tests Cells(3) and blanks Cells(4) and Cells(5), so the grid's
            ' column layout must keep those positions.
            With dt.Columns
                .Add(New DataColumn("Addressee", GetType(String)))
                .Add(New DataColumn("FirstReadDate", GetType(String)))
                .Add(New DataColumn("LastReadDate", GetType(String)))
                .Add(New DataColumn("ResponseDate", GetType(String)))
            End With

            'GridView作成
            WFlag = False
            If (.AddresseeInfoCount > 0) Then

                WFlag = True

                For i = 1 To .AddresseeInfoCount

                    StrSCode = ""
                    StrUID = ""
                    With .AddresseeInfoTBL(i)
                        ' With DispSCode or DispUID set to "Y", a code prefix is added in
                        ' parentheses.
                        If (Session("DispSCode") = "Y") Then
                            StrSCode = "(" + .SCode + ":)"
                        End If
                        If (Session("DispUID") = "Y") Then
                            StrUID = "(" + .UID + ":)"
                        End If
                    End With
                    ' With both flags "Y", SCode "S1", section "Sec", UID "U1" and name "Nm", this
                    ' gives "[(S1:)Sec] (U1:)Nm"; with neither it gives "[Sec] Nm".
                    AddressName = "[" & StrSCode & .SectionName(i) & "] " & StrUID & .AddresseeName(i)

                    dr = dt.NewRow
                    dr(0) = AddressName

                    'データレコード作成
                    With .AddresseeInfoTBL(i)
                        '閲覧日付
                        If (.ReadMark = True) Then
                            ' FirstReadDate and LastReadDate are used only when ReadMark is set.
                            ' Otherwise both columns read 未読.
                            dr(1) = .FirstReadDate.Year & "年" & .FirstReadDate.Month & "月" & .FirstReadDate.Day & "日"
                            dr(2) = .LastReadDate.Year & "年" & .LastReadDate.Month & "月" & .LastReadDate.Day & "日"
                        Else
                            dr(1) = "未読"
                            dr(2) = "未読"
                        End If
                    End With

                    '返信内容
                    If (.DataInfoPickUp.ResponseFlag > 0) Then
                        ' The reply date is looked up by DataNo and UID. The loop does not stop at
                        ' a match, so when several replies match, the last one's date is kept.
                        DoneFlag = False
                        If (.ResponseInfoCount > 0) Then
                            For j = 1 To .ResponseInfoCount
                                If (.ResponseInfoTBL(j).DataNo = .DataInfoPickUp.DataNo And .ResponseInfoTBL(j).UID = .AddresseeInfoTBL(i).UID) Then
                                    dr(3) = .ResponseInfoTBL(j).ResponseDate.Year & "年" & .ResponseInfoTBL(j).ResponseDate.Month & "月" & .ResponseInfoTBL(j).ResponseDate.Day & "日"
                                    DoneFlag = True
                                End If
                            Next
                        End If
                        ' No matching reply, or ResponseFlag 0 below, leaves the reply date empty,
                        ' which the grid code later tests.
                        If (DoneFlag = False) Then
                            dr(3) = ""
                        End If
                    Else
                        dr(3) = ""
                    End If
                    dt.Rows.Add(dr)

                Next

            Else
                ' With no addressees a single empty row is bound, which also gives the grid the
                ' Rows(0) cleared below.
                dr = dt.NewRow
                dr(0) = ""
                dr(1) = ""
                dr(2) = ""
                dr(3) = ""
                dt.Rows.Add(dr)
            End If

            With GV
                .DataSource = dt
                .DataBind()
                ' Setting a cell's Text replaces any controls in it, so these lines remove
                ' whatever cells 4 and 5 held for that row.
                If (WFlag = False) Then
                    .Rows(0).Cells(4).Text = ""
                    .Rows(0).Cells(5).Text = ""
                Else
                    ' Rows holds only the rows of the current page, hence the i - 1 index. Flag 0
                    ' clears both cells. Flag 1 always clears cell 5 and clears cell 4 too when
                    ' the row has no reply date. Flag 2 clears both only when there is no reply
                    ' date.
                    For i = 1 To .Rows.Count
                        Select Case Me.Master.DataInfoPickUp.ResponseFlag
                            Case 0
                                .Rows(i - 1).Cells(4).Text = ""
                                .Rows(i - 1).Cells(5).Text = ""
                            Case 1
                                If (.Rows(i - 1).Cells(3).Text = "") Then
                                    .Rows(i - 1).Cells(4).Text = ""
                                End If
                                .Rows(i - 1).Cells(5).Text = ""
                            Case 2
                                If (.Rows(i - 1).Cells(3).Text = "") Then
                                    .Rows(i - 1).Cells(4).Text = ""
                                    .Rows(i - 1).Cells(5).Text = ""
                                End If
                            Case Else
                        End Select
                    Next
                End If

            End With

        End With


        '表示済みの印を設定
        Session("SendDone") = "Done"

    End Sub


    ''' <summary>
    ''' Records history code 3022 and then handles the grid's "Message" and "ResSave" commands for
    ''' the addressee in the clicked row.
    ''' </summary>
    Protected Sub GV_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles GV.RowCommand

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ItemCnt As Integer
        Dim gvROW As GridViewRow
        Dim UID As String
        Dim DBKey1 As String = CStr(Session("DBKey1"))
        Dim DBKey2 As Date = CDate(Session("DBKey2"))

        'マスターの共通処理を呼び出し

        With Me.Master
            .UserInfo = DirectCast(Session("UserInfo"), MP.UserInfo_STR)
            .ControlInfo = DirectCast(Session("ControlInfo"), MP.ControlInfo_STR)
            '共通処理（操作履歴登録）
            Call .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3022")
        End With

        ' CommandArgument is read as the row's index within the current page.
        i = System.Convert.ToInt32(e.CommandArgument)
        gvROW = GV.Rows(i)
        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))
        ' Converts the page row to the 1-based addressee position: PageIndex 2, PageSize 10 and
        ' row 3 give 2 * 10 + 3 + 1 = 24. ButtonResSave reads the stored value to find the same
        ' addressee.
        ItemCnt = GV.PageIndex * GV.PageSize + i + 1
        Session("ItemCnt") = ItemCnt

        With Me.Master

            UID = .AddresseeInfoTBL(ItemCnt).UID
            ' Shows the message of the first reply whose UID matches, then stops. ButtonClose
            ' hides it again.
            If (e.CommandName = "Message") Then
                If (.ResponseInfoCount > 0) Then
                    For i = 1 To .ResponseInfoCount
                        If (.ResponseInfoTBL(i).UID = UID) Then
                            txtMsg.Text = .ResponseInfoTBL(i).ResponseMessage
                            txtMsg.Visible = True
                            ' The sender's UID is shown in the header only when DispUID is "Y", as
                            ' in the grid.
                            If (Session("DispUID") = "Y") Then
                                lblMsg.Text = "＜返信文内容＞ 返信者：(" & .AddresseeInfoTBL(ItemCnt).UID & ")" & .AddresseeName(ItemCnt)
                            Else
                                lblMsg.Text = "＜返信文内容＞ 返信者：" & .AddresseeName(ItemCnt)
                            End If
                            lblMsg.Visible = True
                            ButtonClose.Visible = True
                            Exit For
                        End If
                    Next
                End If


            ElseIf (e.CommandName = "ResSave") Then
                ' The grid is disabled and the save controls stay up until ButtonResSaveCancel.
                ' The controls appear even when no attachment name is found, in which case
                ' ButtonResSave does nothing because DDLSave is empty.
                If (.ResponseInfoCount > 0) Then
                    GV.Enabled = False
                    DDLSave.Visible = True
                    ButtonResSave.Visible = True
                    ButtonResSaveCancel.Visible = True

                    For i = 1 To .ResponseInfoCount
                        If (.ResponseInfoTBL(i).UID = UID) Then
                            ' Lists every reply attachment whose ResponseNo belongs to a reply
                            ' from this UID. Items are appended without clearing, so the cancel
                            ' handler empties the list.
                            If (.ResponseInfoTBL(i).ResponseAttachCount > 0) Then
                                For j = 1 To .ResponseAttachFileCount
                                    If (.ResponseAttachFileTBL(j).ResponseNo = .ResponseInfoTBL(i).ResponseNo) Then
                                        DDLSave.Items.Add(.ResponseAttachFileTBL(j).FName)
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If


            End If

        End With

    End Sub

    ''' <summary>
    ''' Builds a CSV report of the item, its attachments, settings and each addressee's read and
    ''' reply state, and sends it as a download named from txtSave.
    ''' </summary>
    Protected Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click

        Dim Wstr As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim DBKey1 As String = CStr(Session("DBKey1"))
        Dim DBKey2 As Date = CDate(Session("DBKey2"))
        Dim enc As System.Text.Encoding
        Dim MFlag As Boolean

        ' An empty file name ends the handler before any history record or output.
        If (txtSave.Text = "") Then
            Exit Sub
        End If

        With Me.Master
            .UserInfo = DirectCast(Session("UserInfo"), MP.UserInfo_STR)
            .ControlInfo = DirectCast(Session("ControlInfo"), MP.ControlInfo_STR)
            '共通処理（操作履歴登録）
            Call .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3023")

            'CSVに書き込む内容を取り出し

            Wstr = ""

            ' Each header line is a label, a comma, the value and CRLF. Free text goes through
            ' CsvText so commas, quotes and line breaks keep the field intact.
            Wstr = Wstr & "送信者名," & CsvText(.DataInfoPickUp.SenderName) & vbCrLf
            Wstr = Wstr & "Subject," & CsvText(.DataInfoPickUp.Subject) & vbCrLf
            Wstr = Wstr & "送信内容," & CsvText(.DataInfoPickUp.Message) & vbCrLf
            Wstr = Wstr & "添付ファイル数," & .DataInfoPickUp.AttachCount.ToString & vbCrLf
            If (.DataInfoPickUp.AttachCount > 0) Then
                ' Names are written only when the item's count equals the loaded table's count;
                ' otherwise a notice line replaces them. All entries of SAttachFileTBL are listed,
                ' without the DataNo filter used for the dropdown. For names a.txt and b,c.pdf the
                ' line is 添付ファイル名,a.txt,"b,c.pdf".
                If (.DataInfoPickUp.AttachCount = .SAttachFileCount) Then
                    Wstr = Wstr & "添付ファイル名,"
                    For i = 1 To .SAttachFileCount
                        Wstr = Wstr & CsvText(.SAttachFileTBL(i).FName)
                        ' A comma goes between names and CRLF after the last one.
                        If (i <> .SAttachFileCount) Then
                            Wstr = Wstr & ","
                        Else
                            Wstr = Wstr & vbCrLf
                        End If
                    Next
                Else
                    Wstr = Wstr & "添付ファイル数が一致しません。削除された可能性があります。" & vbCrLf
                End If
            End If
            Wstr = Wstr & "返信添付ファイル数," & .DataInfoPickUp.RAttachCount.ToString & vbCrLf
            If (.DataInfoPickUp.RAttachCount > 0) Then
                ' Same rule for reply attachments, using RAttachFileTBL.
                If (.DataInfoPickUp.RAttachCount = .RAttachFileCount) Then
                    Wstr = Wstr & "返信添付ファイル名,"
                    For i = 1 To .RAttachFileCount
                        Wstr = Wstr & CsvText(.RAttachFileTBL(i).FName)
                        If (i <> .RAttachFileCount) Then
                            Wstr = Wstr & ","
                        Else
                            Wstr = Wstr & vbCrLf
                        End If
                    Next
                Else
                    Wstr = Wstr & "返信添付ファイル数が一致しません。削除された可能性があります。" & vbCrLf
                End If
            End If

            ' Dates are written unpadded, as on screen. The warning date is written whatever
            ' InfiniteRead holds.
            Wstr = Wstr & "閲覧開始日," & .DataInfoPickUp.SRead.Year.ToString & "年" & .DataInfoPickUp.SRead.Month.ToString & "月" & .DataInfoPickUp.SRead.Day.ToString & "日" & vbCrLf
            If (.DataInfoPickUp.InfiniteRead = False) Then
                Wstr = Wstr & "閲覧期限," & .DataInfoPickUp.ERead.Year.ToString & "年" & .DataInfoPickUp.ERead.Month.ToString & "月" & .DataInfoPickUp.ERead.Day.ToString & "日" & vbCrLf
            Else
                Wstr = Wstr & "閲覧期限,期限なし" & vbCrLf
            End If
            Wstr = Wstr & "警告開示日," & .DataInfoPickUp.WarningDate.Year.ToString & "年" & .DataInfoPickUp.WarningDate.Month.ToString & "月" & .DataInfoPickUp.WarningDate.Day.ToString & "日" & vbCrLf
            Wstr = Wstr & "返信要求種別,"
            ' Any other value writes nothing after the label.
            Select Case .DataInfoPickUp.ResponseFlag
                Case 0
                    Wstr = Wstr & "なし"
                Case 1
                    Wstr = Wstr & "返信要"
                Case 2
                    Wstr = Wstr & "添付ファイルで返信要"
                Case Else
            End Select
            Wstr = Wstr & vbCrLf
            Wstr = Wstr & "送信通知メール送信,"
            If (.DataInfoPickUp.MailNotice = True) Then
                Wstr = Wstr & "あり"
            Else
                Wstr = Wstr & "なし"
            End If
            Wstr = Wstr & vbCrLf
            Wstr = Wstr & "返信受信メール通知,"
            If (.DataInfoPickUp.MailResRequest = True) Then
                Wstr = Wstr & "あり"
            Else
                Wstr = Wstr & "なし"
            End If
            Wstr = Wstr & vbCrLf

            '宛先数、宛先

            Wstr = Wstr & "宛先数," & .AddresseeInfoCount.ToString & vbCrLf

            If (.AddresseeInfoCount > 0) Then
                For i = 1 To .AddresseeInfoCount
                    ' One line per addressee holds alternating label and value fields for UID,
                    ' name, both read dates, reply content and reply date.
                    Wstr = Wstr & "宛先,UID," & .AddresseeInfoTBL(i).UID & ",名前," & CsvText(.AddresseeName(i)) & ","
                    If (.AddresseeInfoTBL(i).ReadMark = True) Then
                        Wstr = Wstr & "初回閲覧日付,"
                        Wstr = Wstr & .AddresseeInfoTBL(i).FirstReadDate.Year.ToString & "年" & .AddresseeInfoTBL(i).FirstReadDate.Month.ToString & "月" & .AddresseeInfoTBL(i).FirstReadDate.Day.ToString & "日,"
                        Wstr = Wstr & "最新閲覧日付,"
                        Wstr = Wstr & .AddresseeInfoTBL(i).LastReadDate.Year.ToString & "年" & .AddresseeInfoTBL(i).LastReadDate.Month.ToString & "月" & .AddresseeInfoTBL(i).LastReadDate.Day.ToString & "日,"
                    Else
                        Wstr = Wstr & "初回閲覧日付,未読,"
                        Wstr = Wstr & "最新閲覧日付,未読,"
                    End If
                    Wstr = Wstr & "返信内容,"
                    ' With flag 0 the content is 返信不要. Otherwise only a read addressee gets a
                    ' field, so for an unread one 返信日付 follows directly.
                    If (.DataInfoPickUp.ResponseFlag = 0) Then
                        Wstr = Wstr & "返信不要,"
                    Else
                        If (.AddresseeInfoTBL(i).ReadMark = True) Then
                            MFlag = False
                            If (.ResponseInfoCount > 0) Then
                                For j = 1 To .ResponseInfoCount
                                    ' Takes the first reply matching DataNo and UID and stops.
                                    If (.ResponseInfoTBL(j).DataNo = .DataInfoPickUp.DataNo And .ResponseInfoTBL(j).UID = .AddresseeInfoTBL(i).UID) Then
                                        Wstr = Wstr & CsvText(.ResponseInfoTBL(j).ResponseMessage) & ","
                                        MFlag = True
                                        Exit For
                                    End If
                                Next
                            End If
                            ' A read addressee with no reply gets an empty field, keeping the
                            ' labels aligned.
                            If (MFlag = False) Then
                                Wstr = Wstr & ","
                            End If
                        End If
                    End If
                    Wstr = Wstr & "返信日付,"
                    ' Same rules as the content. The date is the line's last field, so it has no
                    ' trailing comma.
                    If (.DataInfoPickUp.ResponseFlag = 0) Then
                        Wstr = Wstr & "返信不要"
                    Else
                        If (.AddresseeInfoTBL(i).ReadMark = True) Then
                            If (.ResponseInfoCount > 0) Then
                                For j = 1 To .ResponseInfoCount
                                    If (.ResponseInfoTBL(j).DataNo = .DataInfoPickUp.DataNo And .ResponseInfoTBL(j).UID = .AddresseeInfoTBL(i).UID) Then
                                        Wstr = Wstr & .ResponseInfoTBL(j).ResponseDate.Year.ToString & "年" & .ResponseInfoTBL(j).ResponseDate.Month.ToString & "月" & .ResponseInfoTBL(j).ResponseDate.Day.ToString & "日"
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                    Wstr = Wstr & vbCrLf
                Next
            End If

            ' Log call 10 with code 3003, carrying DataNo and Subject in the two slots.
            .LogWk(1) = .DataInfoPickUp.DataNo
            .LogWk(2) = .DataInfoPickUp.Subject
            Call .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 10, "3003", 2, .LogWk, "3103")

            'ＣＳＶファイルをローカルに書き出し
            Response.ContentType = "application/octet-stream"
            ' Only the user's name is URL-encoded; the .csv extension is appended afterward.
            Response.AddHeader("Content-Disposition", "attachment; filename=" & System.Web.HttpUtility.UrlEncode(txtSave.Text) & ".csv")
            ' The report goes out as Shift-JIS bytes rather than the response's own encoding.
            enc = System.Text.Encoding.GetEncoding("Shift-JIS")
            Response.BinaryWrite(enc.GetBytes(Wstr))
            ' The CSV bytes are sent and further content suppressed before Response.End stops the
            ' page, so no page markup is appended.
            Response.Flush()
            Response.SuppressContent = True
            Response.End()

        End With

    End Sub

    ' A CSV field: quoted, with its quotes doubled, when it holds a comma, a quote or a line break.
    Private Function CsvText(ByVal Text As String) As String
        ' Nothing is returned unchanged. For example, He said "hi", x becomes "He said ""hi"", x".
        If Text IsNot Nothing AndAlso Text.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return """" & Replace(Text, """", """""") & """"
        End If
        Return Text
    End Function

    ''' <summary>
    ''' Hides the reply message shown by the Message row command; the text stays in txtMsg until the
    ''' next one.
    ''' </summary>
    Protected Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click

        txtMsg.Visible = False
        ButtonClose.Visible = False
        lblMsg.Visible = False

    End Sub

    ''' <summary>
    ''' Each tick hands over to the master page's TimerWatch; the measurement is started by
    ''' TimerInit on first display.
    ''' </summary>
    Protected Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        With Me.Master

            .TimerWatch()

        End With

    End Sub

    ''' <summary>
    ''' The second return and logout buttons pass their own sender and arguments to the first
    ''' buttons' handlers.
    ''' </summary>
    Protected Sub ButtonReturn2_Click(sender As Object, e As EventArgs) Handles ButtonReturn2.Click
        Call ButtonReturn_Click(sender, e)
    End Sub

    Protected Sub ButtonLogOut2_Click(sender As Object, e As EventArgs) Handles ButtonLogOut2.Click
        Call ButtonLogout_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Records history code 3022, as the row command does. Reads the addressee position that
    ''' GV_RowCommand stored in Session("ItemCnt"), so the ResSave command must come first. For a
    ''' reply from that UID, it streams the file selected in DDLSave.
    ''' </summary>
    Protected Sub ButtonResSave_Click(sender As Object, e As EventArgs) Handles ButtonResSave.Click

        Dim i As Integer
        Dim k As Integer
        Dim DBKey1 As String = CStr(Session("DBKey1"))
        Dim DBKey2 As Date = CDate(Session("DBKey2"))
        Dim AttachFileName As String
        Dim FileName As String
        Dim ExtName As String
        Dim j As Integer
        Dim ItemCnt As Integer
        Dim UID As String

        With Me.Master

            .UserInfo = DirectCast(Session("UserInfo"), MP.UserInfo_STR)
            .ControlInfo = DirectCast(Session("ControlInfo"), MP.ControlInfo_STR)
            Call .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3022")

            ItemCnt = CType(Session("ItemCnt"), Integer)

        End With


        With Me.Master

            UID = .AddresseeInfoTBL(ItemCnt).UID

            For i = 1 To .ResponseInfoCount
                If (.ResponseInfoTBL(i).UID = UID) Then
                    ' An empty list means no attachment was found for this addressee, and nothing
                    ' is sent.
                    If (DDLSave.Items.Count > 0) Then
                        AttachFileName = DDLSave.SelectedItem.Text
                        .LogWk(1) = .DataInfoPickUp.DataNo
                        .LogWk(2) = .DataInfoPickUp.Subject
                        .LogWk(3) = AttachFileName
                        ' Log call 11 with code 3004; the 3 matches the three LogWk slots filled
                        ' above.
                        Call .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 11, "3004", 3, .LogWk, "3104")
                        Response.ContentType = "application/octet-stream"
                        j = AttachFileName.Length
                        ExtName = ""
                        k = 0
                        ' This scans the file's own name from the end for the last "." and sets k to the
                        ' number of characters before it. For "a.b.pdf" (length 7) the dot is
                        ' found at j=4, so k=3, FileName is "a.b" and ExtName is ".pdf".
                        For j = 1 To AttachFileName.Length
                            If (Mid(AttachFileName, AttachFileName.Length - j + 1, 1) = ".") Then
                                k = AttachFileName.Length - j
                                Exit For
                            End If
                        Next
                        ' k is 0 when there is no dot, or when the only dot is the first
                        ' character. For ".env" the dot is found at j=4, giving k=0, so the whole
                        ' name becomes FileName and ExtName stays empty.
                        If (k > 0) Then
                            FileName = Mid(AttachFileName, 1, k)
                            ExtName = Mid(AttachFileName, k + 1, AttachFileName.Length - k)
                        Else
                            FileName = AttachFileName
                            ExtName = ""
                        End If
                        ' The file is read from DBPath\ResAttachFile\ResponseNo\ followed by the
                        ' name exactly as listed in DDLSave.
                        AttachFileName = CType(Session("DBPath") & "\ResAttachFile\" & .ResponseInfoTBL(i).ResponseNo.ToString & "\" & AttachFileName, String)

                        Try
                            ' Only the base name is URL-encoded; the extension is appended as it
                            ' stands.
                            Response.AddHeader("Content-Disposition", "attachment; filename=" & System.Web.HttpUtility.UrlEncode(FileName) & ExtName)
                            Response.WriteFile(AttachFileName)
                            ' Response.End raises ThreadAbortException. The empty Catch does not
                            ' stop it, because that exception is rethrown when the handler ends;
                            ' SuppressContent keeps page markup from following the file.
                            Response.Flush()
                            Response.SuppressContent = True
                            Response.End()
                        Catch ex As Exception
                        End Try

                    End If
                End If
            Next

        End With

    End Sub

    ''' <summary>
    ''' Clearing the items keeps the next ResSave command from adding to the old names. The grid is
    ''' re-enabled and the save controls hidden.
    ''' </summary>
    Protected Sub ButtonResSaveCancel_Click(sender As Object, e As EventArgs) Handles ButtonResSaveCancel.Click

        DDLSave.Items.Clear()
        GV.Enabled = True
        DDLSave.Visible = False
        ButtonResSave.Visible = False
        ButtonResSaveCancel.Visible = False

    End Sub

End Class
