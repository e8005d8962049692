''' <summary>
''' Shows data records whose read period has expired, filtered by sender ID and date range, and in
''' recover mode lets the user mark rows and give them a new end date. When DataArea.ExpireRecover
''' is False it acts as a display-and-print form instead. ButtonDsp_Click opens the two databases,
''' checks the filters and calls GridEdit(1). GridEdit(1) loads matching rows into the 1-based
''' DataArea.DataInfoWk1 array and the grid. ButtonRecover_Click updates the marked records and
''' calls GridEdit(2), which redraws from the arrays and drops rows flagged in DataArea.DelMark.
''' DataLoad, DataCount and Where are shared by these handlers: recovery, double-click marking and
''' printing do nothing until a load has set DataLoad True.
''' </summary>
Public Class FormExpireRecover
    Dim DataLoad As Boolean             'False=No data, True=Data Load
    Dim DataCount As Integer            'Data count on sender information
    Dim Where As String

    Private Sub FormExpireRecover_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed

        ' On close the shared work arrays are reset to two slots (indexes 0 and 1). This keeps
        ' rows from this session out of the next form that uses DataArea.
        DataArea.DataInfoWk1 = New DataArea.DataInfo_STR(1) {}
        DataArea.DataInfoWk2 = New DataArea.DataInfo_STR(1) {}
        DataArea.DelMark = New Boolean(1) {}

    End Sub

    Private Sub FormExpireRecover_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Outside recover mode the window title changes, the grid tooltip is cleared, printing is
        ' offered and the new-date controls are hidden. Double-click marking and ButtonRecover are
        ' then unreachable.
        If DataArea.ExpireRecover = False Then  '2009.09.09
            Me.Text = "期限切れデータ表示、印刷"
            ToolTip1.SetToolTip(DGVRecover, "")
            ButtonPrint.Visible = True
            ButtonRecover.Visible = False
            lblNew.Visible = False
            DTPNew.Visible = False
        End If
        DataLoad = False
        DataCount = 0

        ' Mono scales the controls after the first Resize; lay them out again on the scaled form.
        FormExpireRecover_Resize(Me, e)
    End Sub

    Private Sub FormExpireRecover_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize

        With DGVRecover
            ' The grid fills the form less fixed borders. The buttons and the new-date picker are
            ' pinned a fixed distance above the bottom edge, so they follow the form when it is
            ' resized.
            .Width = (Me.Width - 32) - 5
            .Height = (Me.Height - 91) - 114
            ButtonCancel.Top = Me.Height - 69
            ButtonRecover.Top = Me.Height - 69
            ButtonPrint.Top = Me.Height - 69
            lblNew.Top = Me.Height - 60
            DTPNew.Top = Me.Height - 63
            If DataArea.ExpireRecover = True Then   '2009.09.09
                ' Widths are percentages of the grid width, computed with floating division and
                ' then rounded into the integer Width. For example, a 800-pixel grid gives column
                ' 0 800/100*25 = 200 and column 1 80. The six shown columns total 95%, so column 6
                ' (the DataNo key used by ButtonRecover_Click) gets no width here.
                .Columns(0).Width = .Width / 100 * 25
                .Columns(1).Width = .Width / 100 * 10
                .Columns(2).Width = .Width / 100 * 15
                .Columns(3).Width = .Width / 100 * 17
                .Columns(4).Width = .Width / 100 * 18
                .Columns(5).Width = .Width / 100 * 10
            Else
                ' In display mode the grid is cut to five columns on every resize, which removes
                ' the mark and DataNo columns.
                .ColumnCount = 5
                .Columns(0).Width = .Width / 100 * 25
                .Columns(1).Width = .Width / 100 * 15
                .Columns(2).Width = .Width / 100 * 15
                .Columns(3).Width = .Width / 100 * 20
                .Columns(4).Width = .Width / 100 * 20
            End If
        End With


    End Sub

    Private Sub RbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbAll.CheckedChanged

        ' The ID box is only editable when filtering by a single sender.
        If RbAll.Checked = True Then
            txtID.Enabled = False
        Else
            txtID.Enabled = True
        End If

    End Sub

    Private Sub RbAllTerm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbAllTerm.CheckedChanged

        ' Both date pickers are disabled while the whole-term option is selected, so ExpireWhere
        ' gets the dates but the term flag is off.
        If RbAllTerm.Checked = True Then
            DTPFrom.Enabled = False
            DTPTo.Enabled = False
        Else
            DTPFrom.Enabled = True
            DTPTo.Enabled = True
        End If

    End Sub

    Private Sub ButtonDsp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDsp.Click

        Dim UserCount As Integer            'Record count of UserInfo
        Dim UserNo As Integer               'Record No of UserInfo
        ' This local Where shadows the class field, so the UID filter built here never reaches
        ' GridEdit or ButtonRecover_Click.
        Dim Where As String                 'Where statement at SQL

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        ' Both connections stay open until the end of the handler: cn1 on VelvoMex2 for UserInfo
        ' lookups and cn2 on VelvoMex3 for DataInfo. GridEdit(1) uses both. Any open or close
        ' failure ends the application with End.
        If DBOpen(cn1, "VelvoMex2", "410") = False Then
            End
        End If
        If DBOpen(cn2, "VelvoMex3", "411") = False Then
            End
        End If

        If RbID.Checked = True Then
            ' Every early exit below closes cn2 and then cn1 before restoring the cursor and
            ' showing the message. This way no connection is left open for the next click.
            If txtID.Text = "" Then
                If DBClose(cn2, "412") = False Then
                    End
                End If
                If DBClose(cn1, "413") = False Then
                    End
                End If
                Cursor.Current = Cursors.Default
                Application.DoEvents()
                MsgBox(Msg113, MsgBoxStyle.OkOnly, Title1)
                Exit Sub
            End If

            ' Single quotes are doubled so an ID such as O'Neil stays one SQL string literal.
            Where = "UID = '" & Replace(txtID.Text, "'", "''") & "'"
            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Where, UserCount, "414") = False Then
                End
            End If
            ' The sender must match exactly one UserInfo row. Zero rows or duplicate rows are both
            ' reported as not found.
            Select Case UserCount
                Case Is <> 1       'Not exist
                    If DBClose(cn2, "415") = False Then
                        End
                    End If
                    If DBClose(cn1, "416") = False Then
                        End
                    End If
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()
                    MsgBox(Msg29, MsgBoxStyle.OkOnly, Title1)
                    Exit Sub

                Case Else
                    UserNo = 0
                    If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Where, UserNo, "417") = False Then
                        End
                    End If

                    Call UserInfoRead(dr1, UserInfo) 'Read User info

                    ' A sender whose CloseMark is set is rejected before any DataInfo rows are
                    ' read.
                    If UserInfo.CloseMark = True Then
                        If DBClose(cn2, "418") = False Then
                            End
                        End If
                        If DBClose(cn1, "419") = False Then
                            End
                        End If
                        Cursor.Current = Cursors.Default
                        Application.DoEvents()
                        MsgBox(Msg111, MsgBoxStyle.OkOnly, Title1)
                        Exit Sub
                    End If
            End Select
        End If

        If RbTerm.Checked = True Then
            ' Only the date parts are compared, so From and To on the same day are accepted with
            ' any times.
            If DTPFrom.Value.Date > DTPTo.Value.Date Then
                If DBClose(cn2, "420") = False Then
                    End
                End If
                If DBClose(cn1, "421") = False Then
                    End
                End If
                Cursor.Current = Cursors.Default
                Application.DoEvents()
                MsgBox(Msg30, MsgBoxStyle.OkOnly, Title1)
                Exit Sub
            End If
        End If

        Call GridEdit(1)                    'Grid edit

        If DBClose(cn2, "422") = False Then
            End
        End If
        If DBClose(cn1, "423") = False Then
            End
        End If
        Cursor.Current = Cursors.Default
        Application.DoEvents()

        ' DataLoad is set only by GridEdit, when at least one row reached the grid.
        If DataLoad = False Then
            MsgBox(Msg31, MsgBoxStyle.OkOnly, Title1)
            Exit Sub
        End If

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    Private Sub ButtonRecover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRecover.Click

        Dim i As Integer                    'For index of grid
        Dim p As Integer                    'Point at Grid
        Dim j As Integer                    'For index 1
        Dim k As Integer                    'For index 2
        Dim RecCount As Integer             'Record count
        Dim Values As String                'Values at SQL statement

        If DataLoad = False Then
            Exit Sub
        End If

        ' The new end date may be today but not earlier.
        If DTPNew.Value.Date < Now.Date Then
            MsgBox(Msg35, MsgBoxStyle.OkOnly, Title1)
            Exit Sub
        End If
        If MsgBox(Msg33, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then         'Not recover
            Exit Sub
        End If

        ' Only VelvoMex3 is needed here, and it is opened on cn1, the connection that holds
        ' VelvoMex2 during display.
        If DBOpen(cn1, "VelvoMex3", "428") = False Then
            End
        End If

        ' Grid row i-1 holds the entry that GridEdit compacted into DataInfoWk1(i). The loop still
        ' matches on the DataNo text in column 6 rather than trusting that position.
        For i = 1 To DataCount
            With DGVRecover
                If .Item(5, i - 1).Value = "復旧" Then      'Recover mark on
                    p = 0
                    For j = 1 To DataCount
                        If .Item(6, i - 1).Value = DataArea.DataInfoWk1(j).DataNo.ToString Then
                            p = j
                            Exit For
                        End If
                    Next
                    ' If no DataNo matches, p stays 0 and the row is skipped without a message.
                    If p > 0 Then
                        DataArea.DataInfoWk1(p).ERead = DTPNew.Value.Date
                        DataArea.DataInfoWk1(p).WarnningDate = DataArea.DataInfoWk1(p).ERead
                        ' DelMark(p) makes the next GridEdit(2) drop this entry from the grid and
                        ' the arrays, whether or not the database update below runs.
                        DataArea.DelMark(p) = True                          'Delete mark on

                        'Update DataInfo

                        Values = ""
                        DataArea.DataInfo = DataArea.DataInfoWk1(p)
                        ' ExpireSetValues receives the record and the class-level Where. The count
                        ' and update below both use that Where as their filter.
                        Call ExpireSetValues(DataArea.DataInfo, Values, Where)

                        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex3", "DataInfo", Where, RecCount, "429") = False Then
                            End
                        End If

                        ' The update and its log entry (code 1270, with the new end date in
                        ' LogData5) happen only when the filter matches exactly one DataInfo row.
                        If RecCount = 1 Then
                            If RecordUpdate(cn1, cmd1, dr1, "VelvoMex3", "DataInfo", Where, Values, "", "430") = False Then
                                End
                            End If
                            '２００７／７／１６追加
                            Call LogWkClear(LogFile)
                            LogFile.LogDate = Now
                            LogFile.LogCode = "1270"
                            LogFile.UID = AdminInfo.UID
                            LogFile.Name = AdminInfo.Name
                            LogFile.LogData1 = DataArea.DataInfoWk1(p).DataNo
                            LogFile.LogData2 = DataArea.DataInfoWk1(p).Subject
                            LogFile.LogData3 = DataArea.DataInfoWk1(p).UID
                            LogFile.LogData4 = DataArea.DataInfoWk1(p).SenderName
                            LogFile.LogData5 = DataArea.DataInfoWk1(p).ERead
                            LogWrite(LogFile)
                        End If
                    End If
                End If
            End With
        Next

        ' GridEdit(2) reads no database, so the connection is closed first.
        If DBClose(cn1, "431") = False Then
            End
        End If

        Call GridEdit(2)                    'Grid edit

    End Sub

    ''' <summary>
    ''' SW = 1 reloads the DataInfo rows from VelvoMex3 and needs both cn1 and cn2 open. Any other
    ''' value redraws from the arrays already held. Both paths finish by dropping entries whose
    ''' DelMark is True and compacting the rest.
    ''' </summary>
    Private Sub GridEdit(ByVal SW As Integer)

        Dim i As Integer                    'For index of grid
        Dim p As Integer                    'Point at DataInfoWk1
        Dim j As Integer                    'For index on DataInfoWk1
        Dim k As Integer                    'For index on DataInfoWk2
        Dim RecCount As Integer             'File record count
        Dim RecNo As Integer                'File record No
        Dim WorkWhere As String             'Where statement for work
        Dim UserCount As Integer            'Record count for UserInfo
        Dim UserNo As Integer               'Record No of UserInfo
        Dim WorkCount As Integer            'Record count for workfile
        Dim LastCount As Integer            'Data count before this record

        ' DataLoad starts False and only becomes True when at least one row is kept.
        DataLoad = False
        If SW = 1 Then
            DataCount = 0

            ' The class-level Where built here is the filter that ButtonRecover_Click later passes
            ' on to ExpireSetValues.
            Call ExpireWhere(RbID.Checked, txtID.Text, RbTerm.Checked, DTPFrom.Value, DTPTo.Value, Where)

            If RecordCountGet(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", Where, RecCount, "424") = False Then
                End
            End If

            If RecCount < 1 Then                  'Not exist data
                DataLoad = False
                DGVRecover.RowCount = 1
                Exit Sub
            End If

            ' RecNo is passed to every RecordGet call, starting from 0, so the RecCount records
            ' are read in turn with the same Where.
            RecNo = 0
            For j = 1 To RecCount
                LastCount = DataCount
                If RecordGet(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", Where, RecNo, "425") = False Then
                    End
                End If
                DataAccess.DataInfoRead(dr2, DataArea.DataInfo)
                ' A record from the sender named in ID mode is kept directly, since
                ' ButtonDsp_Click has already checked that sender. Any other record is kept only
                ' if its sender exists in UserInfo and is not closed. Senders missing from
                ' UserInfo are dropped.
                If DataArea.DataInfo.UID = txtID.Text And RbID.Checked = True Then
                    DataCount += 1
                Else
                    WorkWhere = "UID = '" & Replace(DataInfo.UID, "'", "''") & "'"
                    If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", WorkWhere, WorkCount, "426") = False Then
                        End
                    End If
                    If WorkCount > 0 Then

                        UserNo = 0
                        If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", WorkWhere, UserNo, "427") = False Then
                            End
                        End If

                        Call UserInfoRead(dr1, UserInfo) 'Read User info

                        If UserInfo.CloseMark = False Then
                            DataCount += 1
                        End If
                    End If
                End If

                ' Comparing with LastCount shows whether this record was kept. The arrays grow one
                ' slot per kept record, and slot 0 is left unused.
                If DataCount > LastCount Then       'This record is counted
                    If DataCount = 1 Then
                        ReDim DataArea.DataInfoWk1(0 To DataCount)
                        ReDim DataArea.DelMark(0 To DataCount)
                    Else
                        ReDim Preserve DataArea.DataInfoWk1(0 To DataCount)
                        ReDim Preserve DataArea.DelMark(0 To DataCount)
                    End If
                    DataArea.DataInfoWk1(DataCount) = DataArea.DataInfo
                    DataArea.DelMark(DataCount) = False
                End If
            Next
        End If

        If DataCount > 0 Then
            i = 0
            With DGVRecover
                ' The grid is cut back to one row before rows are added. Row i receives the i-th
                ' entry that is not flagged, so grid rows line up with the compacted array built
                ' below.
                .RowCount = 1
                For j = 1 To DataCount
                    If DelMark(j) = False Then
                        .Rows.Add()
                        .Item(0, i).Value = DataArea.DataInfoWk1(j).Subject
                        .Item(1, i).Value = DataArea.DataInfoWk1(j).UID
                        .Item(2, i).Value = DataArea.DataInfoWk1(j).SenderName
                        ' The dates are built by hand as year/month/day with zero padding. For
                        ' example, month 3 and day 7 become 03 and 07.
                        .Item(3, i).Value = Format(DataArea.DataInfoWk1(j).SRead.Year, "0000") & "/" & Format(DataArea.DataInfoWk1(j).SRead.Month, "00") & "/" & Format(DataInfoWk1(j).SRead.Day, "00")
                        .Item(4, i).Value = Format(DataArea.DataInfoWk1(j).ERead.Year, "0000") & "/" & Format(DataArea.DataInfoWk1(j).ERead.Month, "00") & "/" & Format(DataInfoWk1(j).ERead.Day, "00")
                        ' Columns 5 (recover mark, cleared) and 6 (DataNo as text) are filled only
                        ' in recover mode, matching the columns kept by the Resize handler.
                        If DataArea.ExpireRecover = True Then
                            .Item(5, i).Value = ""                      'Recover Mark     2009.09.09
                            .Item(6, i).Value = DataArea.DataInfoWk1(j).DataNo.ToString       'DataNo
                        End If
                        i += 1
                        If i = 1 Then
                            ' DataInfoWk2 collects the kept entries 1-based, in the same order as
                            ' the grid rows.
                            ReDim DataArea.DataInfoWk2(0 To i)                   'Sort array new size
                        Else
                            ReDim Preserve DataArea.DataInfoWk2(0 To i)          'Change array size
                        End If
                        DataArea.DataInfoWk2(i) = DataArea.DataInfoWk1(j)
                    End If
                Next

                ' Kept entries are copied back into a fresh DataInfoWk1 with DelMark cleared. For
                ' example, with DataCount 4 and DelMark(2) True, slots 1..3 then hold the former
                ' 1, 3 and 4, and DataCount becomes 3.
                If i > 0 Then                   'Data exist
                    ReDim DataArea.DataInfoWk1(0 To i)
                    ReDim DataArea.DelMark(0 To i)
                    For j = 1 To i
                        DataArea.DataInfoWk1(j) = DataArea.DataInfoWk2(j)
                        DataArea.DelMark(j) = False
                    Next
                    DataLoad = True
                    DataCount = i
                End If
            End With
        End If

        If DataCount = 0 Then                         'Not display
            DGVRecover.RowCount = 1
        End If

    End Sub

    Private Sub OtherInit()

        ' Resets the filters to all senders, all terms and today's date in both pickers.
        RbAll.Checked = True
        txtID.Text = ""
        RbAllTerm.Checked = True
        DTPFrom.Value = Now
        DTPTo.Value = Now

    End Sub


    Private Sub DGVRecover_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVRecover.DoubleClick

        If DataLoad = False Then
            Exit Sub
        End If

        If DataArea.ExpireRecover = False Then  '2009.09.09
            Exit Sub
        End If

        With DGVRecover
            ' Only column 5 toggles the mark, and only on rows below DataCount. This keeps the row
            ' at or after the loaded data from being marked.
            If .CurrentCell.ColumnIndex = 5 And .CurrentCell.RowIndex >= 0 And .CurrentCell.RowIndex < DataCount Then
                If .Item(5, .CurrentCell.RowIndex).Value = "" Then
                    .Item(5, .CurrentCell.RowIndex).Value = "復旧"      'ON
                Else
                    .Item(5, .CurrentCell.RowIndex).Value = ""          'OFF
                End If
            End If
        End With

    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click

        Dim i As Integer
        Dim p As Integer

        If DataLoad = False Then
            Exit Sub
        End If

        ' PrintData holds the whole report as one text: two filter lines, a blank line, then one
        ' comma-separated line per entry in grid order. Format with no pattern writes each date in
        ' the default date form.
        DataArea.PrintData = ""
        If RbAll.Checked = True Then
            PrintData = "Sender = All"
        Else
            PrintData = "Sender ID = " & txtID.Text
        End If
        PrintData &= vbCrLf

        If RbAllTerm.Checked = True Then
            PrintData &= "Term is All"
        Else
            PrintData &= "Term is " & Format(DTPFrom.Value.Date) & " to " & Format(DTPTo.Value.Date)
        End If

        PrintData &= vbCrLf & vbCrLf
        For i = 1 To DataCount
            p = i
            PrintData &= DataArea.DataInfoWk1(p).Subject & ", " & DataArea.DataInfoWk1(p).UID & ", " & DataArea.DataInfoWk1(p).Name & ", " & DataArea.DataInfoWk1(p).SenderName _
                & ", " & Format(DataArea.DataInfoWk1(p).SRead.Date) & ", " & Format(DataArea.DataInfoWk1(p).ERead.Date) & vbCrLf

        Next i

        Try
            PrintDialog1.Document = PrintDocument1
            ' The print itself runs through PrintDocument1.PrintPage. The log entry with code 1630
            ' and the filter texts is written whether or not the dialog was confirmed.
            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocument1.Print()
            End If

            '２００７／７／１６追加
            Call LogWkClear(LogFile)
            LogFile.LogDate = Now
            LogFile.LogCode = "1630"
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            If RbAll.Checked = True Then
                LogFile.LogData1 = "Sender = All"
            Else
                LogFile.LogData1 = "Sender ID = " & txtID.Text
            End If

            If RbAllTerm.Checked = True Then
                LogFile.LogData2 = "Term is All"
            Else
                LogFile.LogData2 = "Term is " & Format(DTPFrom.Value.Date) & " to " & Format(DTPTo.Value.Date)
            End If

            Call LogWrite(LogFile)

        Catch exp As Exception

        End Try

    End Sub

    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        '改ページ処理
        '格納されている印刷済み文字数を参照し改ページ処理を実行
        '実行後は文字数を進め格納することで複数ページ印刷を
        '可能としています。

        Static CharCnt As Int32             'str index
        ' CharCnt is Static, so it keeps the number of characters already printed across the
        ' PrintPage events of one job.
        Dim Byou As Int32                   'Characters fitted on 1 page
        Dim Retu As Int32                   'Lines on 1 page
        Dim i As Int32                      'work
        Dim j As Int32                      'work
        Dim Rec As System.Drawing.RectangleF       'cell


        'プリンタ用紙種類の情報を参照
        With PrintDocument1.DefaultPageSettings
            'サイズからマージンを引いて印刷面サイズをまず求める
            i = .PaperSize.Height - .Margins.Top - .Margins.Bottom '縦
            ' The printable area is the paper size less the margins: i is its height and j its
            ' width. They are swapped when the page is landscape.
            j = .PaperSize.Width - .Margins.Left - .Margins.Right  '横

            'ここが少し複雑なのですが標準では用紙サイズは縦ｘ横
            'つまりハガキなら幅が148mmで高さ100mmなのに対して
            'GetMargins及びsetmarginsで直接参照する物は幅と高さが
            'ひっくり返って格納されており此処でアクセスすると
            '何を言っているのかわけがわからない状態になってしまう
            '由そこでここで印刷面はあくまで縦ｘ横として扱うため
            'ここでは印刷面において実際有り得ない幅というものを
            '存在させないためここで印刷面の幅と高さが逆転している
            '場合はもう一度ひっくり返します。
            '尚印刷面については常にマージン部分を消した部分となります
            If PrintDocument1.DefaultPageSettings.Landscape Then
                '用紙設定が横向きなのでひっくり返す
                Retu = i : i = j : j = Retu
            End If

            'さてMargin.LeftはX軸に於ける左マージンの大きさを取得
            'しMargin.TopはY軸に於ける上マージンの大きさを取得して
            '印刷矩形を作ります。簡単に考えるのはせっかく余白を
            '設定したのですから文字や されが余白をはみ出さない処理が
            '当然と考えているのですから
            Rec = New System.Drawing.RectangleF(.Margins.Left, .Margins.Top, j, i)
        End With

        '次にフォント情報を取得し一行何文字でどの程度の行数に
        'なるかを計算する必要がある 
        Dim UnitFont As New System.Drawing.Font("MS明朝", 10.5)

        ' This first line estimate is overwritten by MeasureString below, which returns the lines
        ' actually filled.
        Retu = (i / UnitFont.Height)   'とりあえず縦の行数を取得する

        'ここで実文字列に対する総行数やページ数計算を行う
        '用紙サイズから求めた行数を取得してもフォントサイズ使い文字列
        'が横何文字になるか？なども同時に取得しなければならない

        Dim sf As System.Drawing.StringFormat       'String format code

        sf = New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.LineLimit)

        ' Mid is 1-based, hence CharCnt + 1. With LineLimit, MeasureString reports in Byou how
        ' many characters of the remaining text fit the area without a partly cut line, and
        ' DrawString draws that same text into the margin rectangle.
        e.Graphics.MeasureString(Mid(PrintData, CharCnt + 1), UnitFont, New System.Drawing.SizeF(j, i), sf, Byou, Retu)
        'Print
        e.Graphics.DrawString(Mid(PrintData, CharCnt + 1), UnitFont, System.Drawing.Brushes.Black, Rec, sf)

        '１ページ分の収容後をカウンタへ足した上で現在の総印刷文字数
        'との記録を保持
        CharCnt += Byou

        'その上で現在総印刷文字数よりも規程文字数が上回る場合はもう一度
        '印刷を行うための判定を行う
        If (PrintData.Length) > CharCnt Then
            ' For example, with 5000 characters and 3000 fitting on page one, CharCnt becomes 3000
            ' and another page is requested. Page two then starts at character 3001.
            e.HasMorePages = True

        Else
            e.HasMorePages = False
            ' Resetting CharCnt after the last page makes the next print job start from the
            ' beginning of PrintData.
            CharCnt = 0

        End If
        sf.Dispose()
        UnitFont.Dispose()


    End Sub
End Class
