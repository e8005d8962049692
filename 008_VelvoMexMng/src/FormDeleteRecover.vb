' Lets an administrator list provisionally deleted data records, filtered by sender and date
' range, and then either mark rows and restore them or print the list. The global DeleteRecover
' flag picks the mode when the form loads. ButtonDsp_Click checks the filters, opens the user and
' data databases, and calls GridEdit(1) to load matching records into DataInfoWk1 and the grid.
' ButtonRecover_Click updates the records marked in the grid, queues notification mail, writes a
' log entry, compacts DataInfoWk1 and redraws through GridEdit(2). Printing builds PrintData once,
' and pdoc_PrintPage splits it across pages with the field b.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Public Class FormDeleteRecover
    ''' <summary>
    ''' True only when GridEdit has put at least one entry into DataInfoWk1; the recover, print and
    ''' double-click handlers do nothing while it is False.
    ''' </summary>
    Dim DataLoad As Boolean 'データ読み込み済フラグ
    ''' <summary>
    ''' Number of valid 1-based entries in DataInfoWk1 and DelMark; index 0 is never filled.
    ''' </summary>
    Dim DataCount As Integer '読み込みデータ数
    ''' <summary>
    ''' Holds the filter condition built by GridEdit; ButtonRecover_Click overwrites it with each
    ''' restored record's own condition.
    ''' </summary>
    Dim Where As String
    ''' <summary>
    ''' Character offset into PrintData where the next page starts; it persists between PrintPage
    ''' events and goes back to 0 after the last page.
    ''' </summary>
    Dim b As Integer            ' 印刷する文字列の先頭インデックス

    '********************************************************************************
    '　処理概要：終了処理
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub FormDeleteRecover_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The work arrays are declared outside this class, so they are cut back to two elements
        ' here, and records from this session do not stay in memory after the form is gone.
        ReDim DataInfoWk1(1)
        ReDim DataInfoWk2(1)
        ReDim DelMark(1)
    End Sub

    '********************************************************************************
    '　処理概要：フォームの初期処理
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub FormDeleteRecover_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '仮削除データ表示、印刷処理の場合
        If DeleteRecover = False Then
            ' Display/print mode: the print button replaces the recover button, and the grid
            ' tooltip is cleared because rows cannot be marked.
            Text = "仮削除データ表示、印刷"
            ToolTip1.SetToolTip(DGVRecover, "")
            ButtonPrint.Visible = True
            ButtonRecover.Visible = False
        End If

        DataLoad = False
        DataCount = 0
        ' Mono scales the controls after the first Resize; lay them out again on the scaled form.
        FormDeleteRecover_Resize(Me, e)
    End Sub

    '********************************************************************************
    '　処理概要：フォームリサイズ
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub FormDeleteRecover_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Grid and buttons are positioned from the form size. For example, a form 737 wide gives a
        ' grid 700 wide, and column 0 in recover mode gets CInt(700/100*25) = 175.
        With DGVRecover

            .Width = Me.Width - 32 - 5
            .Height = Me.Height - 91 - 114

            ButtonCancel.Top = Me.Height - 69
            ButtonRecover.Top = Me.Height - 69
            ButtonPrint.Top = Me.Height - 69

            ' Recover mode uses six sized columns, with 5 holding the restore mark; column 6
            ' (DataNo, used for matching) gets no width here. In both layouts the sized columns
            ' add up to 95 percent of the grid width.
            If DeleteRecover = True Then
                .Columns(0).Width = CInt(.Width / 100 * 25)
                .Columns(1).Width = CInt(.Width / 100 * 10)
                .Columns(2).Width = CInt(.Width / 100 * 15)
                .Columns(3).Width = CInt(.Width / 100 * 15)
                .Columns(4).Width = CInt(.Width / 100 * 20)
                .Columns(5).Width = CInt(.Width / 100 * 10)
            Else
                ' Print mode trims the grid to five columns, so the mark and DataNo columns that
                ' GridEdit fills only in recover mode do not exist.
                .ColumnCount = 5
                .Columns(0).Width = CInt(.Width / 100 * 30)
                .Columns(1).Width = CInt(.Width / 100 * 15)
                .Columns(2).Width = CInt(.Width / 100 * 15)
                .Columns(3).Width = CInt(.Width / 100 * 15)
                .Columns(4).Width = CInt(.Width / 100 * 20)
            End If
        End With
    End Sub

    '********************************************************************************
    '　処理概要：全て指定処理
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub RbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbAll.CheckedChanged
        ' The sender ID box is used only when the "specific ID" option is selected.
        If RbAll.Checked = True Then
            txtID.Enabled = False
        Else
            txtID.Enabled = True
        End If
    End Sub

    '********************************************************************************
    '　処理概要：全期間指定処理
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub RbAllTerm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbAllTerm.CheckedChanged
        ' The date pickers are used only when a term is selected rather than all dates.
        If RbAllTerm.Checked = True Then
            DTPFrom.Enabled = False
            DTPTo.Enabled = False
        Else
            DTPFrom.Enabled = True
            DTPTo.Enabled = True
        End If
    End Sub

    '********************************************************************************
    '　処理概要：表示処理
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub ButtonDsp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDsp.Click
        Dim MaxCount As Integer
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' Both connections stay open until GridEdit has finished, because GridEdit reads data
        ' records through cn2 and looks up senders through cn1. If either open fails, the whole
        ' application stops.
        If DBOpen(cn1, "VelvoMex2", "361") = False Then End
        If DBOpen(cn2, "VelvoMex3", "362") = False Then End

        '送信者ID指定なら存在チェック
        If RbID.Checked = True Then
            ' Every early exit below closes both connections in reverse order before showing its
            ' message, so nothing stays open.
            If txtID.Text = "" Then
                '仮削除データテーブルクローズ
                If DBClose(cn2, "363") = False Then End
                '利用者情報テーブルクローズ
                If DBClose(cn1, "364") = False Then End

                Cursor.Current = Cursors.Default
                Application.DoEvents()

                MsgBox(Msg113, MsgBoxStyle.OkOnly, Title1)
                'ID入力の中止
                Exit Sub
            End If

            ' Single quotes in the typed ID are doubled so they can sit inside the quoted SQL
            ' literal; for example, O'Neil becomes O''Neil.
            Dim Userwhere As String = "UID = '" + Replace(txtID.Text, "'", "''") + "'"

            ' Any count other than exactly one is rejected, so both a missing ID and duplicate IDs
            ' stop the display.
            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Userwhere, MaxCount, "365") = False Then End
            '該当データが、0件のとき
            If MaxCount <> 1 Then
                '仮削除データテーブルクローズ
                If DBClose(cn2, "366") = False Then End
                '利用者情報テーブルクローズ
                If DBClose(cn1, "367") = False Then End

                Cursor.Current = Cursors.Default
                Application.DoEvents()

                MsgBox(Msg29, MsgBoxStyle.OkOnly, Title1)
                'ID入力の中止
                Exit Sub
            End If

            ' The counter starts at 0 so that RecordGet reads the first matching row.
            Dim CurrentNum As Integer = 0
            '該当データを読み込む
            If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Userwhere, CurrentNum, "368") = False Then End
            ' A sender flagged as closed is refused even though the ID exists.
            Call UserInfoRead(dr1, UserInfo)

            '利用者廃止フラグのチェック--2003/05/01
            If UserInfo.CloseMark = True Then
                '仮削除データテーブルクローズ
                If DBClose(cn2, "369") = False Then End
                '利用者情報テーブルクローズ
                If DBClose(cn1, "370") = False Then End

                Cursor.Current = Cursors.Default
                Application.DoEvents()

                MsgBox(Msg111, MsgBoxStyle.OkOnly, Title1)
                'ID入力の中止
                Exit Sub
            End If
        End If

        If RbTerm.Checked = True Then
            ' Only the date parts are compared, so From and To on the same day are accepted
            ' whatever their times.
            If DTPFrom.Value.Date > DTPTo.Value.Date Then
                '仮削除データテーブルクローズ
                If DBClose(cn2, "371") = False Then End
                '利用者情報テーブルクローズ
                If DBClose(cn1, "372") = False Then End

                Cursor.Current = Cursors.Default
                Application.DoEvents()

                MsgBox(Msg30, MsgBoxStyle.OkOnly, Title1)
                Exit Sub
            End If
        End If
        ' Reads the matching deleted records and fills the grid; it must run while cn1 and cn2 are
        ' still open.
        Call GridEdit(1)

        '仮削除データテーブルクローズ
        If DBClose(cn2, "373") = False Then End
        '利用者情報テーブルクローズ
        If DBClose(cn1, "374") = False Then End

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        ' DataLoad is False when nothing matched or every match belonged to a closed or unknown
        ' sender.
        If DataLoad = False Then
            MsgBox(Msg31, MsgBoxStyle.OkOnly, Title1)
        End If
    End Sub

    '********************************************************************************
    '　処理概要：中止
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        '自画面クローズ
        Close()
    End Sub

    '********************************************************************************
    '　処理概要：復旧処理
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub ButtonRecover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRecover.Click
        Dim i As Integer
        Dim j As Integer
        ' Stays 0 when no entry's DataNo matches the grid row, and then that row is skipped.
        Dim DNo As Integer              ' 復旧処理を行うデータ(DataInfoWk1の配列番号)

        Dim MaxCount11 As Integer       ' 該当レコード数
        '***
        Dim Maxcount21 As Integer       ' 該当レコード数
        Dim ChkUserWhere As String      ' 利用者情報Where条件
        Dim ChkMaxCount As Integer      ' 該当レコード数
        Dim ChkCurrentNum As Integer    ' レコードセットカウンタ
        Dim ChkUserIndex As Integer

        Dim MailAddr As String
        '***
        Dim Values As String

        ' Nothing to restore until a display has loaded data.
        If DataLoad = False Then Exit Sub

        If MsgBox(Msg33, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The grid rows were built from DataInfoWk1 in order, but the entry is still found by
        ' comparing the DataNo text in hidden column 6 with each entry's DataNo.
        For i = 1 To DataCount
            If DGVRecover(5, i - 1).Value = "復旧" Then
                DNo = 0
                For j = 1 To DataCount
                    If DGVRecover(6, i - 1).Value = DataInfoWk1(j).DataNo.ToString Then
                        DNo = j
                        Exit For
                    End If
                Next j

                If DNo > 0 Then
                    ' 読み込んだデータを復旧する
                    DataInfoWk1(DNo).DelMark = False

                    ' Marking the entry here means the compaction step after the loop drops it
                    ' from the list. This happens before the record count is checked, so the entry
                    ' leaves the list in both branches below.
                    DelMark(DNo) = True

                    Values = ""


                    ' RecoverSetValues builds the update values from this record and replaces the
                    ' form field Where with a condition for this record alone; both the update and
                    ' the addressee lookup below use that condition.
                    DataArea.DataInfo = DataArea.DataInfoWk1(DNo)

                    Call RecoverSetValues(DataArea.DataInfo, Values, Where)


                    ' cn1 is reopened on the data database for each restored record and closed
                    ' again in both branches of the count check.
                    If DBOpen(cn1, "VelvoMex3", "380") = False Then End

                    If RecordCountGet(cn1, cmd1, dr1, "VelvoMex3", "DataInfo", Where, MaxCount11, "381") = False Then End
                    ' The update runs only when the condition matches exactly one record.
                    If MaxCount11 = 1 Then
                        If RecordUpdate(cn1, cmd1, dr1, "VelvoMex3", "DataInfo", Where, Values, "", "382") = False Then End

                        If DBClose(cn1, "383") = False Then End

                        '**********************9/15 追加 ******************17/4
                        ' メール通知フラグ:　ON
                        '自己データ：　　　送信者と作成者が異なる 
                        ' 個別(通報)：　　　 通報者がいる
                        ' E-ReadDate:   　　復旧した日付が期限内なら
                        If DataArea.DataInfo.ERead.Date >= Now.Date Then
                            If DataArea.ControlInfo.MailNotice = True Then
                                '------- ２回目以降追加
                                If DataArea.ControlInfo.SMTPServer <> "" And DataArea.ControlInfo.SenderAddr <> "" Then
                                    If DataArea.DataInfo.MailNotice = True Then
                                        '**************************************************
                                        '***** 1/15　追加 メール通知グループ
                                        If DBOpen(cn2, "VelvoMex2", "618") = False Then End
                                        If DBOpen(cn3, "VelvoMex4", "619") = False Then End
                                        If DBOpen(cn4, "VelvoMex8", "622") = False Then End
                                        If RecordCountGet(cn3, cmd3, dr3, "VelvoMex4", "AddresseeInfo", Where, MaxCount11, "611") = False Then End
                                        If MaxCount11 > 0 Then
                                            ' Set once before the loop, so each RecordGet call
                                            ' with this counter walks through the addressee rows
                                            ' in turn.
                                            ChkCurrentNum = 0
                                            For ChkUserIndex = 1 To MaxCount11
                                                If RecordGet(cn3, cmd3, dr3, "VelvoMex4", "addresseeInfo", Where, ChkCurrentNum, "612") = False Then End
                                                ' Column 2 of an addressee row is used as a user ID.
                                                ' The variable is reused later for that user's mail
                                                ' address from UserInfo column 11.
                                                MailAddr = dr3.GetString(2)
                                                ChkUserWhere = "UID = '" + Replace(MailAddr, "'", "''") + "'"
                                                If RecordCountGet(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", ChkUserWhere, ChkMaxCount, "613") = False Then End
                                                ' Mail is queued only when the ID matches exactly
                                                ' one user and that user has a non-empty address in
                                                ' column 11; null is treated as empty.
                                                If ChkMaxCount = 1 Then
                                                    Maxcount21 = 0
                                                    ' 当該レコードの読み込み
                                                    If RecordGet(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", ChkUserWhere, Maxcount21, "614") = False Then End
                                                    If dr2.IsDBNull(11) = False Then
                                                        MailAddr = dr2.GetString(11)
                                                    Else
                                                        MailAddr = ""
                                                    End If

                                                    If MailAddr <> "" Then
                                                        '復旧通知
                                                        Dim Fields_wk As String
                                                        Dim Values_wk As String

                                                        ' Each queued request carries the restore kind plus
                                                        ' the record's sender, subject, read period and
                                                        ' DataNo. Reading column 11 again is safe because
                                                        ' the null case was excluded above.
                                                        DataArea.MailRequest_Data.Kind = DataArea.MailRecover

                                                        DataArea.MailRequest_Data.Sender = DataArea.DataInfo.SenderName
                                                        DataArea.MailRequest_Data.Subject = DataArea.DataInfo.Subject
                                                        DataArea.MailRequest_Data.SDate = DataArea.DataInfo.SRead
                                                        DataArea.MailRequest_Data.EDate = DataArea.DataInfo.ERead
                                                        DataArea.MailRequest_Data.RAddr = dr2.GetString(11)
                                                        DataArea.MailRequest_Data.DataNo = DataArea.DataInfo.DataNo
                                                        Fields_wk = ""
                                                        ' Field list and values are built separately and
                                                        ' inserted as one row into the MailQueue table.
                                                        Call SQLCreate.MailSendFields(Fields_wk)
                                                        Values_wk = ""
                                                        Call SQLCreate.MailSendValues(DataArea.MailRequest_Data, Values_wk)
                                                        If RecordInsert(cn4, cmd4, dr4, "VelvoMex8", "MailQueue", Fields_wk, Values_wk, "624") = False Then End

                                                        '=========================
                                                        '******************************************************** メール通知処理 End
                                                    End If
                                                End If
                                            Next
                                        End If
                                        If DBClose(cn4, "620") = False Then End
                                        If DBClose(cn3, "621") = False Then End
                                        If DBClose(cn2, "623") = False Then End
                                        '***** 1/15　追加 メール通知グループ
                                        '**************************************************
                                    End If
                                End If
                            End If
                        End If
                        '*************************************

                        'ログファイル書き込み
                        Call LogWkClear(LogFile)

                        ' Log code 1250 records who restored the record and which record it was:
                        ' number, subject, owner UID and sender name.
                        LogFile.LogDate = Now
                        LogFile.LogCode = "1250"
                        LogFile.UID = AdminInfo.UID
                        LogFile.Name = AdminInfo.Name

                        LogFile.LogData1 = CStr(DataInfoWk1(DNo).DataNo)
                        LogFile.LogData2 = DataInfoWk1(DNo).Subject
                        LogFile.LogData3 = DataInfoWk1(DNo).UID
                        LogFile.LogData4 = DataInfoWk1(DNo).SenderName
                        Call LogWrite(LogFile)
                    Else
                        If DBClose(cn1, "627") = False Then End
                    End If
                End If
            End If
        Next i
        '復旧していないデータを残す 

        j = 0
        ' Keeps the entries whose DelMark is still False by shifting them forward. For example,
        ' with DataCount 4 and marks F,T,F,T, entries 1 and 3 move to slots 1 and 2, and j ends at
        ' 2.
        For i = 1 To DataCount
            If DelMark(i) = False Then
                j = j + 1
                DataInfoWk1(j) = DataInfoWk1(i)
                DelMark(j) = False
            End If
        Next i
        ' If every entry was restored, j is 0 and only the unused slot 0 remains.
        ReDim Preserve DataInfoWk1(j)
        ReDim Preserve DelMark(j)

        DataCount = j

        ' SW 2 only redraws the grid from the compacted arrays; it does not touch the database.
        Call GridEdit(2)

    End Sub

    '********************************************************************************
    '　処理概要：グリッドデータの編集
    '　引　数：SW    1:INPUTデータの回収
    '　　　　　　    2:画面一覧の表示
    '　戻り値：なし
    '********************************************************************************
    Private Sub GridEdit(ByVal SW As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim MaxCount11 As Integer       ' 該当レコード数
        Dim CurrentNum11 As Integer     ' レコードセットカウンタ
        Dim ChkUserWhere As String      ' 利用者情報Where条件
        Dim ChkMaxCount As Integer      ' 該当レコード数
        Dim ChkCurrentNum As Integer    ' レコードセットカウンタ
        Dim Added As Boolean            ' 表示対象として追加したか

        ' Cleared first so that any path that loads nothing leaves the form in the not-loaded
        ' state.
        DataLoad = False

        If SW = 1 Then
            DataCount = 0

            ' Builds the data query condition from the sender and term options; the sender-ID path
            ' above has already confirmed that the ID exists and is open.
            Call RecoverWhere(RbID.Checked, txtID.Text, RbTerm.Checked, DTPFrom.Value, DTPTo.Value, Where)

            If RecordCountGet(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", Where, MaxCount11, "375") = False Then End

            ' Setting RowCount to 1 clears the rows of the previous display.
            If MaxCount11 < 1 Then
                DataLoad = False
                DGVRecover.RowCount = 1
                Exit Sub
            End If

            CurrentNum11 = 0

            For i = 1 To MaxCount11

                ' CurrentNum11 starts at 0 and is passed by reference, so each call reads the next
                ' matching record.
                If RecordGet(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", Where, CurrentNum11, "376") = False Then End

                Call DataInfoRead(dr2, DataInfo)
                Added = False

                ' A record is added without a user lookup only when its UID equals the typed ID
                ' exactly and the ID option is on. Otherwise its owner must exist in UserInfo and
                ' must not be closed, or the record is skipped.
                If DataInfo.UID = txtID.Text And RbID.Checked = True Then
                    DataCount = DataCount + 1
                    Added = True
                Else
                    '***
                    ChkUserWhere = "UID = '" + Replace(DataInfo.UID, "'", "''") + "'"
                    If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", ChkUserWhere, ChkMaxCount, "377") = False Then End
                    ' 該データが存在するとき
                    If ChkMaxCount > 0 Then
                        ' 当該レコードの読み込み
                        ChkCurrentNum = 0
                        If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", ChkUserWhere, ChkCurrentNum, "378") = False Then End
                        Call UserInfoRead(dr1, UserInfo)
                        ' 廃止されていない利用者のデータのみ対象とする
                        If UserInfo.CloseMark = False Then
                            DataCount = DataCount + 1
                            Added = True
                        End If
                    End If
                End If

                If Added = False Then Continue For

                ' The first added record replaces the arrays outright, discarding anything left
                ' from an earlier display; later ones grow them by one with Preserve.
                If DataCount = 1 Then
                    ReDim DataInfoWk1(DataCount)
                    ReDim DelMark(DataCount)
                Else
                    ReDim Preserve DataInfoWk1(DataCount)
                    ReDim Preserve DelMark(DataCount)
                End If
                DataInfoWk1(DataCount) = DataInfo
                DelMark(DataCount) = False
            Next i
        End If

        If DataCount > 0 Then
            j = 0

            With DGVRecover
                ' Each added row gets index j, which counts only the visible entries, so grid row
                ' j corresponds to the entry that becomes DataInfoWk1(j+1).
                .RowCount = 1

                For i = 1 To DataCount
                    If DelMark(i) = False Then
                        .Rows.Add()
                        .Item(0, j).Value = DataInfoWk1(i).Subject
                        .Item(1, j).Value = DataInfoWk1(i).UID
                        .Item(2, j).Value = DataInfoWk1(i).Name
                        .Item(3, j).Value = DataInfoWk1(i).SenderName
                        ' SRead is shown as year/month/day with zero padding; for example, month 3
                        ' and day 7 give "03" and "07".
                        .Item(4, j).Value = Format(DataInfoWk1(i).SRead.Year, "0000") + "/" + Format(DataInfoWk1(i).SRead.Month, "00") + "/" + Format(DataInfoWk1(i).SRead.Day, "00")

                        ' Mark and DataNo columns are filled only in recover mode, where the grid
                        ' has seven columns.
                        If DeleteRecover = True Then
                            .Item(5, j).Value = ""
                            .Item(6, j).Value = DataInfoWk1(i).DataNo.ToString
                        End If

                        j = j + 1

                        If j = 1 Then
                            ReDim DataInfoWk2(j)
                        Else
                            ReDim Preserve DataInfoWk2(j)
                        End If
                        ' DataInfoWk2 collects the entries that are not marked, in grid order.
                        ' They are copied back over DataInfoWk1 so that after this method the
                        ' entries are 1..DataCount with every DelMark False.
                        DataInfoWk2(j) = DataInfoWk1(i)
                    End If
                Next i
            End With

            If j > 0 Then
                ReDim DataInfoWk1(j)
                ReDim DelMark(j)
                For i = 1 To j
                    DataInfoWk1(i) = DataInfoWk2(i)
                    DelMark(i) = False
                Next i
                DataLoad = True

                DataCount = j
            End If
        End If
        ' With no entries left, the grid is emptied down to its single row.
        If DataCount = 0 Then
            DGVRecover.RowCount = 1
        End If

    End Sub

    '********************************************************************************
    '　処理概要：初期処理
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub OtherInit()

        ' Resets the filters to all senders and all dates, clears the ID, and sets both date
        ' pickers to the current time.
        RbAll.Checked = True
        txtID.Text = ""
        RbAllTerm.Checked = True
        DTPFrom.Value = Now
        DTPTo.Value = Now

    End Sub

    '********************************************************************************
    '　処理概要：データグリッドビュークリック時処理 　
    '             復旧のチェックをする
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub DGVRecover_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVRecover.DoubleClick
        If DataLoad = False Then Exit Sub
        If DeleteRecover = False Then Exit Sub

        With DGVRecover
            ' Only the mark column of a data row can be toggled; row indexes at or past DataCount,
            ' such as the grid's trailing row, are ignored.
            If .CurrentCell.ColumnIndex = 5 And .CurrentCell.RowIndex >= 0 And .CurrentCell.RowIndex < DataCount Then
                ' Each double-click toggles the cell between empty and the restore mark that
                ' ButtonRecover_Click looks for.
                If .Item(5, .CurrentCell.RowIndex).Value = "" Then
                    .Item(5, .CurrentCell.RowIndex).Value = "復旧"
                Else
                    .Item(5, .CurrentCell.RowIndex).Value = ""
                End If
            End If
        End With
    End Sub

    '********************************************************************************
    '　処理概要：データグリッドビュー印刷処理
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        Dim i As Integer

        If DataLoad = False Then Exit Sub

        ' PrintData is rebuilt from the current filters and DataInfoWk1 every time, and
        ' pdoc_PrintPage prints from it.
        PrintData = ""
        If RbAll.Checked = True Then
            PrintData = "Sender = All"
        Else
            PrintData = "Sender ID = " + txtID.Text
        End If
        PrintData = PrintData + vbCrLf
        If RbAllTerm.Checked = True Then
            PrintData = PrintData + "Term is All"
        Else
            ' Format with an empty format string gives the general date form of each date.
            PrintData = PrintData + "Term is " + Format(DTPFrom.Value.Date, "") + " to " + Format(DTPTo.Value.Date, "")
        End If
        PrintData = PrintData + vbCrLf + vbCrLf

        For i = 1 To DataCount
            With DataInfoWk1(i)
                ' Each entry becomes one comma-separated line: subject, UID, name, sender name,
                ' start date and end date.
                PrintData = PrintData + .Subject + ", " + .UID + ", " + .Name + ", " + .SenderName + ", " + Format(.SRead.Date, "") + ", " + Format(.ERead.Date, "") + vbCrLf
            End With
        Next i

        Try
            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocument1.Print()
            End If

            'ログファイル書き込み
            Call LogWkClear(LogFile)

            LogFile.LogDate = Now
            LogFile.LogCode = "1620"
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name

            If RbAll.Checked = True Then
                LogFile.LogData1 = "Sender = All"
            Else
                LogFile.LogData1 = "Sender ID = " + txtID.Text
            End If
            If RbAllTerm.Checked = True Then
                LogFile.LogData2 = "Term is All"
            Else
                LogFile.LogData2 = "Term is " + Format(DTPFrom.Value.Date, "") + " to " + Format(DTPTo.Value.Date, "")
            End If

            Call LogWrite(LogFile)

        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '　処理概要：データグリッドビュー印刷処理イベント
    '　引　数：なし
    '　戻り値：なし
    '********************************************************************************
    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim sf As New StringFormat(StringFormatFlags.LineLimit) ' StringFormat
        Dim fnt As New Font("MS明朝", 10.5) ' 印刷に使用するフォント
        Dim strHeight As Integer ' 1ページ内の行数
        Dim charFitted As Integer ' 印字した文字数
        Dim linesFilled As Integer ' 印字した行数
        Dim marginBounds As RectangleF
        Dim topMargin As Integer      ' PrintPageEventArgs.MarginBounds.Top
        Dim leftMargin As Integer     ' PrintPageEventArgs.MarginBounds.Left
        Dim stringWidth As Integer    ' PrintPageEventArgs.MarginBounds.Width
        Dim stringHeight As Integer   ' PrintPageEventArgs.MarginBounds.Height
        Dim tmpHeight As Integer
        With PrintDocument1.DefaultPageSettings
            ' The printable area is the paper size minus the margins, in the page settings'
            ' hundredths of an inch. For example, paper 827 by 1169 with 100 on every side leaves
            ' 627 wide and 969 high.
            stringHeight = _
                .PaperSize.Height - .Margins.Top - .Margins.Bottom
            stringWidth = _
                .PaperSize.Width - .Margins.Left - .Margins.Right
            topMargin = .Margins.Top
            leftMargin = .Margins.Left
        End With

        ' In landscape the paper size is still stored in portrait order, so width and height are
        ' swapped.
        If PrintDocument1.DefaultPageSettings.Landscape Then
            tmpHeight = stringHeight
            stringHeight = stringWidth
            stringWidth = tmpHeight
        End If
        strHeight = CInt(stringHeight / fnt.Height)

        marginBounds = New RectangleF(leftMargin, topMargin, stringWidth, stringHeight)
        ' With LineLimit, only whole lines that fit are counted. charFitted then gives how many
        ' characters from offset b fit on this page; Mid is 1-based, hence b + 1.
        e.Graphics.MeasureString(Mid(PrintData, b + 1), fnt, _
        New SizeF(stringWidth, stringHeight), sf, charFitted, _
        linesFilled)

        e.Graphics.DrawString(Mid(PrintData, b + 1), fnt, _
            Brushes.Black, marginBounds, sf)

        ' Advancing b by the characters drawn makes the next PrintPage event start where this page
        ' stopped.
        b = b + charFitted

        ' b is reset after the last page so that the next print job starts at the beginning of
        ' PrintData.
        If (b < PrintData.Length) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            b = 0
        End If
        ' The font and format are created for each page and released here.
        fnt.Dispose()
        sf.Dispose()
    End Sub

End Class
