''' <summary>
''' Lists the users that are not closed in a grid, with each user's section name looked up, and lets
''' the operator either pick one user or print them all, depending on the shared PrintDisable flag.
''' Load reads every UserInfo record into the shared one-based arrays UserDispTemp and
''' UserDispSecTemp, with index 0 unused, and both the print and select handlers read those arrays
''' afterwards. The print button builds the shared PrintData string, and pdoc_PrintPage then draws
''' it page by page. The select path copies the clicked user into UserEditWk and sets TargetSelected
''' before closing. Dispose shrinks both arrays again.
''' </summary>
Public Class FormUserDisp

    ''' <summary>
    ''' Set to True only by a grid click that matches a user, and it gates ButtonSelect_Click so
    ''' that closing without a pick copies nothing.
    ''' </summary>
    Private Slct As Boolean
    ''' <summary>
    ''' Count of all UserInfo records, closed ones included. It is used both as the Load loop bound
    ''' and as the print guard.
    ''' </summary>
    Private Rcnt As Integer
    Private Rc As Integer
    ''' <summary>
    ''' Form-level loop counter shared by Load and ButtonPrint_Click. DGVUser_Click declares its own
    ''' local i instead.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' One-based index into UserDispTemp of the user picked in the grid. It is meaningful only
    ''' while Slct is True.
    ''' </summary>
    Private SlctNo As Integer
    ''' <summary>
    ''' Number of users that are not closed, which is also the highest valid index of UserDispTemp
    ''' and UserDispSecTemp.
    ''' </summary>
    Private DtCnt As Integer
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
    '
    ' ***********************************************************************************************
    '   機能      : ユーザ情報印刷ボタンをクリックした
    '
    '   返り値    :
    '       なし
    '
    '   機能説明  :
    '       なし
    '   備考      :
    '       なし
    ' -----------------------------------------------------------------------------------------------
    '   変更履歴  :
    '       V1.00           2008/02/---
    ' ***********************************************************************************************
    '

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click

        Dim Log_Err As Exception
        ' The guard tests the total record count, not DtCnt. If every record is closed, the loop
        ' below runs zero times and PrintData holds only the heading.
        If Rcnt < 1 Then
            Exit Sub
        End If

        '印刷データを作成する
        PrintData = "ユーザ情報" & vbCrLf & vbCrLf
        ' Walks the same one-based arrays Load filled. Each user becomes one comma-separated line
        ' ending in CRLF, so a long line is wrapped by DrawString rather than split here.
        For i = 1 To DtCnt
            With UserDispTemp(i)
                ' Any entry with CloseMark set adds nothing of its own and contributes just the
                ' CRLF at the end of the iteration.
                If Not (.CloseMark) Then
                    PrintData = PrintData & "EntryDate = " & Format(.EntryDate.Date, "") & ", "
                    PrintData = PrintData & "UID = " & .UID & ", "
                    PrintData = PrintData & "Name = " & .Name & ", "
                    PrintData = PrintData & "Role = " & .Role & ", "
                    PrintData = PrintData & "Kind = "
                    ' Kind is a Boolean here: True prints as Member and False prints as Admin.
                    If .Kind = True Then
                        PrintData = PrintData & "Member, "
                    Else
                        PrintData = PrintData & "Admin, "
                    End If
                    PrintData = PrintData & "Section Code = " & .SCode & ", "
                    ' The section name comes from UserDispSecTemp, which Load filled from grid
                    ' column 4, so it may read "No Section".
                    PrintData = PrintData & "Section Name = " & UserDispSecTemp(i) & ", "
                    PrintData = PrintData & "Message Receive Notice Address = " & .DAddr & ", "
                    PrintData = PrintData & "Response Receive Notice Address = " & .RAddr
                End If
            End With

            PrintData = PrintData & vbCrLf

        Next

        ' The Try wraps the dialog, the printing and the log write, so a failure in any of them is
        ' caught here and does not leave the click handler.
        Try
            '印刷ダイアログボックスを表示する
            PrintDialog1.Document = Me.PrintDocument1

            ' Print raises PrintDocument1.PrintPage once per page until pdoc_PrintPage clears
            ' HasMorePages.
            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocument1.Print()
            End If

            'Log 書込
            '   初期化
            LogFunc.LogWkClear(LogFile)
            '   編集
            LogFile.LogDate = Now
            ' The log entry is written after the dialog whether or not the operator chose OK.
            LogFile.LogCode = "1610"        'ユーザ情報印刷（詳細）
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFunc.LogWrite(LogFile)
        Catch Log_EX As Exception
            Log_Err = Log_EX
        End Try

    End Sub
    '
    ' ***********************************************************************************************
    '   機能      : アプリケーションのインスタンス（実体）を破棄する直前に発生する
    '
    '   返り値    :
    '       なし
    '
    '   機能説明  :
    '       なし
    '   備考      :
    '       なし
    ' -----------------------------------------------------------------------------------------------
    '   変更履歴  :
    '       V1.00           2008/02/---
    ' ***********************************************************************************************
    '

    Private Sub FormUserDisp_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        ' ReDim without Preserve discards all loaded users and leaves each array with indices 0
        ' and 1 only.
        ReDim UserDispTemp(1)
        ReDim UserDispSecTemp(1)

    End Sub
    '
    ' ***********************************************************************************************
    '   機能      : このフォームが初めてアクティブになったときに発生する
    '
    '   返り値    :
    '       なし
    '
    '   機能説明  :
    '       なし
    '   備考      :
    '       なし
    ' -----------------------------------------------------------------------------------------------
    '   変更履歴  :
    '       V1.00           2008/02/---
    ' ***********************************************************************************************
    '

    Private Sub FormUserDisp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Scd As String   ' セクションコード
        Dim SCnt As Integer '  〃      数
        Dim s As Integer    '  〃      ワーク
        '
        '
        'このフォームはユーザ表示の場面であるか？
        If PrintDisable Then
            '  ユーザ表示の場合、印刷ボタンをマスク、選択ボタンを有効として、画面を表示する
            ButtonPrint.Visible = False
            ' In selection mode the title and the selection label are changed. Print mode leaves
            ' both as designed.
            ButtonSelect.Visible = True
            Me.Text = "ユーザ選択"
            lblSelect.Visible = True
        Else
            '  ユーザ印刷の場合、印字ボタンを有効、選択ボタンをマスクして、画面を表示する
            ButtonPrint.Visible = True
            ButtonSelect.Visible = False
        End If
        '  VelvoMex2 DBをオープンする
        If Not DBOpen(cn1, "VelvoMex2", "330") Then
            End
        End If
        '
        '  全数読み込み
        If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "", Rcnt, "331") Then
            End
        End If
        '
        If Rcnt > 0 Then
            ' Every DB helper failure in this method is followed by End, which stops the whole
            ' application, not just this form.
            If Rcnt > 0 Then
                '
                'レコードがあれば読み込み、画面表示
                Rc = 0              '   Records(0:全レコードの数)
                ' Only users that are not closed are counted and stored, so DtCnt can be smaller
                ' than Rcnt and the grid shows only open users.
                DtCnt = 0           '   データの数
                For i = 1 To Rcnt
                    ' Rc is set to 0 before the loop and passed unchanged by this code to every
                    ' RecordGet call in it.
                    If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "", Rc, "332") Then
                        End
                    End If
                    If Not (dr1.GetBoolean(13)) Then    ' CloseMarkを読む「Trueならクローズ」
                    '   クローズされていないなら
                        DtCnt += 1
                        ' The first kept record sizes the arrays fresh. Later ones grow them by
                        ' one with Preserve, so a third open user leaves indices 1 to 3 filled.
                        If DtCnt = 1 Then
                            ReDim UserDispTemp(DtCnt)
                            ReDim UserDispSecTemp(DtCnt)
                        Else
                            ReDim Preserve UserDispTemp(DtCnt)
                            ReDim Preserve UserDispSecTemp(DtCnt)
                        End If
                        UserInfoRead(dr1, UserDispTemp(DtCnt))
                    End If
                Next
                ' Rows are added in array order, so grid row i - 1 shows UserDispTemp(i).
                For i = 1 To DtCnt
                    DGVUser.Rows.Add()
                    With UserDispTemp(i)
                        DGVUser(0, i - 1).Value = .UID
                        DGVUser(1, i - 1).Value = .Name
                        DGVUser(2, i - 1).Value = .Role
                        DGVUser(3, i - 1).Value = .SCode
                        '  セクションコードを索引としてセクションテーブルインデックス値を求める
                        Scd = "SCode = '" & Replace(.SCode, "'", "''") & "'"
                        If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", Scd, SCnt, "333") Then
                            End
                        End If
                        ' SectionInfo is used only when exactly one row matches. Zero or several
                        ' matches fall through to IndSectionInfo, and the same rule applies there
                        ' before the cell falls back to "No Section".
                        If SCnt <> 1 Then
                        '   特別セクションテーブルから読み込み
                            If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Scd, SCnt, "334") Then
                                End
                            End If
                            If SCnt <> 1 Then
                            'データ無し
                                DGVUser(4, i - 1).Value = "No Section"
                            Else
                                s = 0
                                If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Scd, s, "335") Then
                                    End
                                End If
                                '   セクションテーブルを読み込む
                                IndSectionInfoRead(dr1, IndSectionEditWk)
                                '
                                DGVUser(4, i - 1).Value = IndSectionEditWk.Name
                            End If
                        Else
                            '  セクションテーブルから
                            s = 0
                            If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", Scd, s, "336") Then
                                End
                            End If
                            '   セクションテーブルを読み込む
                            SectionInfoRead(dr1, SectionEditWk)
                            '
                            DGVUser(4, i - 1).Value = SectionEditWk.Name

                        End If
                        ' The resolved name is saved per user so printing can reuse it without
                        ' reopening the database.
                        UserDispSecTemp(i) = DGVUser(4, i - 1).Value
                    End With
                Next
            End If
        End If
        If Not DBClose(cn1, "337") Then
            End
        End If
        ' Clears any earlier pick so the select button does nothing until a row is clicked.
        Slct = False
        ' Mono scales the controls after the first Resize; lay them out again on the scaled form.
        FormUserDisp_Resize(Me, e)
    End Sub
    '
    ' ***********************************************************************************************
    '   機能      : FormUserDisp をリサイズした
    '
    '   返り値：
    '       なし
    '
    '   機能説明：
    '       なし
    '
    '   備考：
    '       なし
    ' -----------------------------------------------------------------------------------------------
    '   変更履歴：
    '   V1.00           1/10/2007
    ' ***********************************************************************************************
    Private Sub FormUserDisp_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        '-- データグリッドビュー
        DGVUser.Width = Me.Width - 32
        ' The grid is inset from the form edges. For example, a 400-pixel-high form gives a
        ' 309-pixel grid, buttons at top 331 and the label at top 336.
        DGVUser.Height = Me.Height - 91

        '-- ボタン
        ButtonClose.Top = Me.Height - 69
        ButtonPrint.Top = Me.Height - 69
        ButtonSelect.Top = Me.Height - 69

        '-- ラベル        
        lblSelect.Top = Me.Height - 64

        With DGVUser
            ' The shares 15, 20, 20, 15 and 25 add up to 95 of 110, leaving a margin. An 880-pixel
            ' grid gives columns of 120, 160, 160, 120 and 200, each value converted to Integer on
            ' assignment.
            .Columns(0).Width = .Width / 110 * 15
            .Columns(1).Width = .Width / 110 * 20
            .Columns(2).Width = .Width / 110 * 20
            .Columns(3).Width = .Width / 110 * 15
            .Columns(4).Width = .Width / 110 * 25
        End With
    End Sub
    '
    ' ***********************************************************************************************
    '   機能      : ユーザ選択ボタンをクリックした
    '
    '   返り値    :
    '       なし
    '
    '   機能説明  :
    '       なし
    '   備考      :
    '       なし
    ' -----------------------------------------------------------------------------------------------
    '   変更履歴  :
    '       V1.00           2008/02/---
    ' ***********************************************************************************************
    '

    Private Sub ButtonSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelect.Click
        '      選択されていれば
        '       編集のため複写
        '       終了
        '  選択されていなければ
        '      終了
        If Slct Then
            ' The user is matched by index, not by grid row, so the copy is the full record loaded
            ' at Load time.
            UserEditWk = UserDispTemp(SlctNo)
            TargetSelected = True
            Me.Close()
        End If
    End Sub
    '
    ' ***********************************************************************************************
    '   機能      : DGVUser をクリックした
    '
    '   返り値    :
    '       なし
    '
    '   機能説明  :
    '       なし
    '   備考      :
    '       なし
    ' -----------------------------------------------------------------------------------------------
    '   変更履歴  :
    '       V1.00           2008/02/---
    ' ***********************************************************************************************
    '

    Private Sub DGVUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGVUser.Click
        Dim i As Integer

        '画面データ参照（SlctNoを設定する）
        '   参照先行レコード=1
        With DGVUser
            ' CurrentCell can be Nothing, for example when the grid has no rows. The row-index
            ' check keeps Item from being read out of range.
            If .CurrentCell IsNot Nothing AndAlso (.CurrentCell.RowIndex >= 0 And .CurrentCell.RowIndex < .RowCount) Then
                '
                'カーソル行参照
                For i = 1 To DtCnt
                    ' The UID in column 0 is compared against the array, and the first match wins
                    ' if two users share a UID.
                    If .Item(0, .CurrentCell.RowIndex).Value = UserDispTemp(i).UID Then
                        SlctNo = i
                        '   参照表示、選択チェックON
                        lblSelect.Text = "選択ユーザ : " & UserDispTemp(SlctNo).UID & "(" & UserDispTemp(SlctNo).Name & ")"
                        Slct = True
                        Exit For
                    End If
                Next
            End If
        End With

    End Sub
    '
    ' ***********************************************************************************************
    '   機能      : プリントページで発生する
    '
    '   返り値：
    '       なし
    '
    '   機能説明：
    '   PrintPageEventArgs  印刷ドキュメントの構成要素，PrintDocument に必要な構成要素を保持している。
    '     .Graphics         印刷対象ページの描画面
    '
    '   備考：
    '       なし
    ' -----------------------------------------------------------------------------------------------
    '   変更履歴：
    '   V1.00           2008/03/11
    ' ***********************************************************************************************

    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Static keeps the character offset into PrintData across PrintPage calls. It is how each
        ' page continues where the previous one stopped.
        Static printCount As Integer
        Dim printFont As New Font("MS明朝", 10.5!)    ' 使用するフォント
        Dim nChars As Integer     ' 描画文字数
        Dim nLines As Integer     ' 描画行数(DrawString() による)
        Dim pageSetting As Printing.PageSettings    ' PageSettings のエイリアス
        Dim paperHeight As Integer     ' 用紙の高さ(印刷方向)
        Dim paperWidth As Integer      ' 用紙の幅
        Dim left As Integer            ' 左端位置
        Dim top As Integer             ' 上端位置
        Dim drawArea As RectangleF     ' 描画範囲
        Dim sf As StringFormat         ' 描画書式(DrawString() による行折り返しのための)
        Dim w As Integer
        ' DefaultPageSettings is read instead of e.PageSettings, so the size and margins come from
        ' the document defaults.
        pageSetting = PrintDocument1.DefaultPageSettings

        '-- 描画範囲を求める
        '   余白を除いた印字可能領域を求める

        ' 用紙の高さを求める
        ' 行折り返しのための、印刷方向における用紙の長さ(高さ)を取り出す
        '   描画方向の用紙高さ = 印刷面の高さ - (上下)余白
        paperHeight = pageSetting.PaperSize.Height _
                      - pageSetting.Margins.Top - pageSetting.Margins.Bottom

        ' 描画左端の位置を求めるために、描画方向に垂直な、用紙の(実際の)幅を取り出す
        ' 描画範囲の幅を求めるために、(左右)余白を除く
        '   描画方向の用紙幅 = 印刷面の幅 - (左右)余白
        paperWidth = pageSetting.PaperSize.Width _
                     - pageSetting.Margins.Left - pageSetting.Margins.Right


        ' 描画範囲を求めるための左端位置を求める
        left = pageSetting.Margins.Left

        ' 描画範囲を求めるための上端位置を求める
        top = pageSetting.Margins.Top

        ' The paper size is given in portrait terms, so landscape swaps the two lengths. For
        ' example, a 650 by 900 area becomes 900 wide and 650 high.
        If PrintDocument1.DefaultPageSettings.Landscape Then
            ' 印刷方向が横なら用紙高さと用紙幅を入れ替える
            Dim tmp As Integer    ' 作業用
            tmp = paperHeight
            paperHeight = paperWidth
            paperWidth = tmp
        End If

        w = CInt(paperHeight / printFont.Height)    ' 行数

        ' 描画範囲を求める
        ' すでに描画範囲の矩形の各要素を求めるのに必要な値は求めています。
        ' 下記の順は都合(重要ではない)で、
        ' 矩形の左上(左, 上, 幅, 高さ)を求める値の順にしています。
        drawArea = New RectangleF(left, top, paperWidth, paperHeight)

        ' 描画書式を求める
        sf = New StringFormat(StringFormatFlags.LineLimit)

        'いくつめのページを印刷中かによって印刷文字列の開始位置をかえる

        '-- 印刷する
        e.Graphics.MeasureString(Mid(PrintData, printCount + 1), printFont, New SizeF(paperWidth, paperHeight), sf, nChars, nLines)
        e.Graphics.DrawString(Mid(PrintData, printCount + 1), printFont, _
                              Brushes.Black, drawArea, sf)

        ' Advancing by what actually fit makes the next page start at the first character not yet
        ' drawn.
        printCount = printCount + nChars

        ' Resetting to 0 on the last page lets a later print job start again from the beginning of
        ' PrintData.
        If printCount >= PrintData.Length Then
            e.HasMorePages = False
            printCount = 0
        Else
            '次のページがある
            e.HasMorePages = True
        End If
        ' The font and format objects are created anew on every page, so both are disposed each
        ' time.
        sf.Dispose()
        printFont.Dispose()
    End Sub

End Class
