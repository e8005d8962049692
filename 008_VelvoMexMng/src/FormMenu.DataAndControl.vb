' Handles the administrator menu's buttons and menu items, most of which open another form modally
' and call Close once it returns. The data-changing actions are initialization, backup, transfer,
' absolute delete, recovery, complete delete, expired-data delete and cleanup. Each of these first
' passes DataArea.ControlInfo to DataAccess.ControlInfoReadAgain and refuses with Msg32 while
' ModeStatue is True. The delete and cleanup actions also ask Yes/No, show a wait cursor and end
' with Msg39. State is shared through DataArea: DeleteRecover and ExpireRecover pick how the
' recovery forms are opened, and PrintData is the text the PrintPage handler splits into pages
' using PrintDocument1's page settings.
Imports System.Drawing.Printing

Partial Public Class FormMenu
    Inherits System.Windows.Forms.Form

    '*******************************
    '* DB初期化
    '*******************************
    Private Sub ButtonDBInitialize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDBInitialize.Click

        '2019/01/30(Wed)

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        ' ModeStatue is tested after ControlInfoReadAgain has been given DataArea.ControlInfo, so
        ' the value checked is the one present at click time; while it is True the initialization
        ' form never opens.
        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        ' ShowDialog blocks until the form is dismissed, so Close runs only after the user has
        ' finished with it.
        FormDBInit.ShowDialog()
        FormDBInit.Close()

    End Sub

    '*****************************
    '* 更新処理確認表示
    '*****************************
    Private Sub ButtonLoginRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoginRef.Click

        '2019/01/30(Wed)

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        ' The three tests cover every combination exactly once: ModeStatue True with LoginControl
        ' False gives Msg200, both True gives Msg201, and ModeStatue False gives Msg202 whatever
        ' LoginControl holds. And does not short-circuit, so both flags are always evaluated.
        If DataArea.ControlInfo.ModeStatue = True And DataArea.ControlInfo.LoginControl = False Then
            MsgBox(DataArea.Msg200, MsgBoxStyle.OkOnly, DataArea.Title1)
        End If

        If DataArea.ControlInfo.ModeStatue = True And DataArea.ControlInfo.LoginControl = True Then
            MsgBox(DataArea.Msg201, MsgBoxStyle.OkOnly, DataArea.Title1)
        End If

        If DataArea.ControlInfo.ModeStatue = False Then
            MsgBox(DataArea.Msg202, MsgBoxStyle.OkOnly, DataArea.Title1)
        End If

    End Sub

    '*******************************
    '* DBバックアップ
    '*******************************
    Private Sub ButtonDBBackUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDBBackUp.Click

        ' 2019/01/30(Wed)

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        ' Same guard as initialization: while ModeStatue is True the backup form is not shown.
        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        FormDBBackUp.ShowDialog()
        FormDBBackUp.Close()

    End Sub
    '********************************
    '* ログイン制御
    '********************************
    Private Sub ButtonLoginControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoginControl.Click

        FormLoginControl.ShowDialog()
        FormLoginControl.Close()

    End Sub


    ''' <summary>
    ''' The dialog is bound to PrintDocument1 and starts from its current default settings. The
    ''' chosen settings are copied back only on OK, so Cancel leaves the paper size, margins and
    ''' orientation used by pdoc_PrintPage unchanged.
    ''' </summary>
    Private Sub ページプリンタ設定UToolStripMenuItem_Click(sender As Object, e As EventArgs)
        With PageSetupDialog1
            .Document = PrintDocument1
            .PageSettings = PrintDocument1.DefaultPageSettings
        End With
        If PageSetupDialog1.ShowDialog = DialogResult.OK Then
            PrintDocument1.DefaultPageSettings = PageSetupDialog1.PageSettings
        End If
    End Sub

    ''' <summary>
    ''' PrintDocument1 raises this once per page. Each call draws as much of DataArea.PrintData as
    ''' fits in whole lines inside the margins, starting after nChrPos. It then advances nChrPos by
    ''' the character count MeasureString reported and sets HasMorePages.
    ''' </summary>
    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Static, so the position survives between the PrintPage calls of one job. It is reset to
        ' 0 after the last page so the next job starts at the first character.
        Static nChrPos As Integer
        With e
            Dim size As PaperSize = PrintDocument1.DefaultPageSettings.PaperSize
            Dim margins As Margins = PrintDocument1.DefaultPageSettings.Margins
            ' The printable area is paper size minus margins, in hundredths of an inch. For
            ' example, 827 x 1169 paper with 100 on every side leaves 627 wide by 969 high.
            Dim HeightPix As Integer = size.Height - margins.Top - margins.Bottom
            Dim WidthPix As Integer = size.Width - margins.Left - margins.Right
            Dim left As Integer = margins.Left
            Dim top As Integer = margins.Top

            Dim fnt As New Font("MS明朝", 10.5)
            Dim nCharCnt As Integer
            Dim nLinesCnt As Integer
            Dim nLinesFilled As Integer

            Dim sfmt As StringFormat
            Dim rectf As RectangleF

            ' PaperSize describes the sheet upright, so for landscape the two extents are
            ' exchanged; the 627 x 969 area above becomes 969 wide by 627 high.
            If Me.PrintDocument1.DefaultPageSettings.Landscape Then
                Dim tmp As Integer = HeightPix
                HeightPix = WidthPix
                WidthPix = tmp
            End If
            nLinesCnt = CInt(HeightPix / fnt.Height)
            rectf = New RectangleF(left, top, WidthPix, HeightPix)
            ' LineLimit stops layout at the last line that fits completely. A line cut by the
            ' bottom edge is therefore neither drawn nor counted, and it begins the next page.
            sfmt = New StringFormat(StringFormatFlags.LineLimit)

            ' Mid is 1-based, hence nChrPos + 1; with nChrPos 0 the whole text is taken. Measuring
            ' and drawing use the same text, font, size and format, so nCharCnt matches what
            ' DrawString puts on this page.
            .Graphics.MeasureString(Mid(DataArea.PrintData, nChrPos + 1), fnt, _
                New SizeF(WidthPix, HeightPix), sfmt, nCharCnt, nLinesFilled)
            .Graphics.DrawString(Mid(DataArea.PrintData, nChrPos + 1), fnt, _
                                  Brushes.Black, rectf, sfmt)
            sfmt.Dispose()
            fnt.Dispose()
            nChrPos += nCharCnt
            ' Example: 5000 characters with 1800 fitting per page leaves nChrPos at 1800, 3600 and
            ' then 5000. Only the third call finds it not below the length, ends the job and
            ' resets it. An empty PrintData yields a single blank page.
            If nChrPos < DataArea.PrintData.Length Then
                .HasMorePages = True
            Else
                .HasMorePages = False
                nChrPos = 0
            End If
        End With
    End Sub

    ''***********************
    '* ユーザー情報定義
    '*************************
    Private Sub ButtonUserInfoDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUserInfoDef.Click

        FormUserInfoDef.ShowDialog()
        FormUserInfoDef.Close()
    End Sub
    '*******************************
    '* ユーザー登録
    '*******************************
    Private Sub 登録RToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 登録RToolStripMenuItem.Click

        FormRegister.ShowDialog()
        FormRegister.Close()
    End Sub

    '*******************************
    '* バージョン情報
    '*******************************
    Private Sub バージョンAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles バージョンAToolStripMenuItem.Click


        FormVersion.ShowDialog()
        FormVersion.Close()
    End Sub

    '********************************
    '* 移管
    '********************************
    Private Sub ButtonTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTransfer.Click

        ' 2019/01/30(Wed)

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        FormUserTransfer.ShowDialog()
        FormUserTransfer.Close()

    End Sub

    '*******************************
    '* 総括責任者モード変更
    '*******************************
    Private Sub ButtonTotalModeChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTotalModeChange.Click


        FormTotalAuthorityMode.ShowDialog()
        FormTotalAuthorityMode.Close()
    End Sub
    '******************************
    '* 部門情報モード変更
    '******************************
    Private Sub ButtonSectionModeChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSectionModeChange.Click

        FormAuthorityMode.ShowDialog()
        FormAuthorityMode.Close()
    End Sub
    '******************************
    '* 個人情報モード変更
    '******************************
    Private Sub ButtonIndSectionMOdeChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndSectionMOdeChange.Click

        FormIndAuthorityMode.ShowDialog()
        FormIndAuthorityMode.Close()
    End Sub
    '*************************************
    '* メールお知らせ変更
    '**************************************
    Private Sub ButtonMailNoticeChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMailNoticeChange.Click

        FormMailNotice.ShowDialog()
        FormMailNotice.Close()
    End Sub
    '********************************
    '* ユーザー自己登録
    '********************************
    Private Sub ButtonSelfEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelfEntry.Click

        FormSelfEntry.ShowDialog()
        FormSelfEntry.Close()
    End Sub
    '***************************************
    '* 有効期限
    '**********************************
    Private Sub ButtonTimeLimitDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTimeLimitDate.Click

        FormTimeLimitDay.ShowDialog()
        FormTimeLimitDay.Close()
    End Sub
    '**********************************
    '* ログ保存期間
    '***********************************
    Private Sub ButtonLogTimeLomitDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogTimeLomitDay.Click

        FormLogTimeLimit.ShowDialog()
        FormLogTimeLimit.Close()
    End Sub
    '******************************
    '* タイマー動作設定
    '*****************************
    Private Sub ButtonTimerOperationDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTimerOperationDef.Click

        FormTimerOperation.ShowDialog()
        FormTimerOperation.Close()
    End Sub
    '****************************************
    '*保存期間を過ぎたデータの削除
    '****************************************
    Private Sub ButtonExpiredData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExpiredData.Click

        FormExpireData.ShowDialog()
        FormExpireData.Close()

    End Sub

    '****************************
    '* 照会制御
    '****************************
    Private Sub ButtonReadControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReadControl.Click

        FormDispControl.ShowDialog()
        FormDispControl.Close()

    End Sub
    '******************************
    '* ログアウト時間変更
    '*******************************
    Private Sub ButtonLogOutTimeChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogOutTimeChange.Click

        FormLoginTimeOut.ShowDialog()
        FormLoginTimeOut.Close()

    End Sub
    '***************************
    '* ログ取得定義
    '***************************
    Private Sub ButtonLoggingKind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoggingKind.Click

        FormLogGetDef.ShowDialog()
        FormLogGetDef.Close()

    End Sub

    '*************************************
    'フレーム制御
    '*************************************
    Private Sub ButtonControlInfoDisp_Click(sender As System.Object, e As System.EventArgs) Handles ButtonControlInfoDisp.Click
        ' Like the other settings buttons, this opens its form without re-reading control info or
        ' checking ModeStatue.
        FormControlDisp.ShowDialog()
        FormControlDisp.Close()
    End Sub

    Private Sub RbSys_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbSys.CheckedChanged

        ' Checking RbSys disables the UID text box; leaving it unchecked re-enables it.
        If RbSys.Checked = True Then
            TextBoxUID.Enabled = False
        Else
            TextBoxUID.Enabled = True
        End If
    End Sub

    '*************************************
    ' 権利方式定義
    '*************************************
    Private Sub ButtonRightMethod_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRightMethod.Click
        FormRightMethod.ShowDialog()
        FormRightMethod.Close()
    End Sub

    '*************************************
    ' 無操作時間定義
    '*************************************
    Private Sub ButtonNoActionTimeOut_Click(sender As Object, e As EventArgs) Handles ButtonNoActionTimeOut.Click
        FormNoActionTimeOut.ShowDialog()
        FormNoActionTimeOut.Close()
    End Sub

    Private Sub ButtonNoAuthSectDisp_Click(sender As System.Object, e As System.EventArgs) Handles ButtonNoAuthSectDisp.Click

        FormNoAuthSectDisp.ShowDialog()
        FormNoAuthSectDisp.Close()

    End Sub

    ''' <summary>
    ''' Absolute delete has the same ModeStatue guard as backup and transfer, with no confirmation
    ''' here before the form opens.
    ''' </summary>
    Private Sub ButtonAbsDel_Click(sender As Object, e As EventArgs) Handles ButtonAbsDel.Click

        '2019/01/30(Wed)

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        FormAbsDel.ShowDialog()
        FormAbsDel.Close()

    End Sub

    '*******************************
    '* 仮削除データ表示、印刷・復旧
    '*******************************
    Private Sub ButtonDeleteDisp_Click(sender As Object, e As EventArgs) Handles ButtonDeleteDisp.Click

        ' The same FormDeleteRecover is opened by the recover button with DeleteRecover True. This
        ' path sets False, has no ModeStatue guard and opens it directly.
        DataArea.DeleteRecover = False
        FormDeleteRecover.ShowDialog()
        FormDeleteRecover.Close()

    End Sub

    Private Sub ButtonDeleteRecover_Click(sender As Object, e As EventArgs) Handles ButtonDeleteRecover.Click

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        ' DeleteRecover becomes True only past the guard, so the form is opened this way only when
        ' ModeStatue was False.
        DataArea.DeleteRecover = True
        FormDeleteRecover.ShowDialog()
        FormDeleteRecover.Close()

    End Sub

    '*******************************
    '* 期限切れデータ表示、印刷・復旧
    '*******************************
    Private Sub ButtonExpireDisp_Click(sender As Object, e As EventArgs) Handles ButtonExpireDisp.Click

        ' Mirrors the deleted-data pair: ExpireRecover False opens FormExpireRecover without the
        ' ModeStatue guard.
        DataArea.ExpireRecover = False
        FormExpireRecover.ShowDialog()
        FormExpireRecover.Close()

    End Sub

    Private Sub ButtonExpireRecover_Click(sender As Object, e As EventArgs) Handles ButtonExpireRecover.Click

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        ' Reached only when ModeStatue is False, so ExpireRecover is True only on that path.
        DataArea.ExpireRecover = True
        FormExpireRecover.ShowDialog()
        FormExpireRecover.Close()

    End Sub

    '*******************************
    '* 仮削除データ完全削除
    '*******************************
    Private Sub ButtonTotalyDelete_Click(sender As Object, e As EventArgs) Handles ButtonTotalyDelete.Click
        Dim Flag As Boolean

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        ' Answering No to Msg34 leaves before the cursor changes or anything is deleted.
        If MsgBox(DataArea.Msg34, MsgBoxStyle.YesNo, DataArea.Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' DoEvents lets the wait cursor appear before the delete call runs on the UI thread. The
        ' menu stays unresponsive until that call returns, and the cursor is then put back the
        ' same way.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' The current time and the code "1260" go to DelMarkDataDelete2. Msg39 is shown afterwards
        ' in every case that reaches this point.
        VelvoMexMng.DelMarkDataDelete2(Flag, "1260", False, Now)

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        MsgBox(DataArea.Msg39, MsgBoxStyle.OkOnly, DataArea.Title1)

    End Sub

    '*******************************
    '* 期限切れデータ削除
    '*******************************
    Private Sub ButtonExpireDelete_Click(sender As Object, e As EventArgs) Handles ButtonExpireDelete.Click
        ' Starts empty, is passed to SQLCreate.ExpireWhere and is then handed to DataDelete with
        ' "1280". The condition left in it therefore decides which rows are removed.
        Dim Where As String = ""

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        If MsgBox(DataArea.Msg34, MsgBoxStyle.YesNo, DataArea.Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        '期限切れデータ（FormExpireRecover の一覧と同じ条件）
        SQLCreate.ExpireWhere(False, "", False, Now, Now, Where)
        VelvoMexMng.DataDelete(Where, "1280")

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        MsgBox(DataArea.Msg39, MsgBoxStyle.OkOnly, DataArea.Title1)

    End Sub

    '*******************************
    '* DBクリーンアップ
    '*******************************
    Private Sub ButtonDBCleanUp_Click(sender As Object, e As EventArgs) Handles ButtonDBCleanUp.Click

        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)

        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        ' Cleanup asks with its own message, Msg40, instead of the Msg34 used by both delete
        ' buttons.
        If MsgBox(DataArea.Msg40, MsgBoxStyle.YesNo, DataArea.Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' 006 のタイマーオペレーションと同じく、VelvoMex2・3・4 を開いたままクリーンアップする
        If DBOpen(cn22, "VelvoMex2", "960") = False Then End
        If DBOpen(cn3, "VelvoMex3", "961") = False Then End
        If DBOpen(cn4, "VelvoMex4", "962") = False Then End
        ' CleanUpA runs while cn22, cn3 and cn4 are all open and receives the administrator's UID
        ' and name.
        CleanUp1.CleanUpA(DataArea.AdminInfo.UID, DataArea.AdminInfo.Name)
        ' Connections are closed in the reverse of their opening order.
        If DBClose(cn4, "963") = False Then End
        If DBClose(cn3, "964") = False Then End
        If DBClose(cn22, "965") = False Then End

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        ' LogWkClear is called on LogFile before its fields are set, so nothing from an earlier
        ' entry is carried into this "1300" record. The record is written only after all three
        ' connections closed without failure.
        Call LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1300"
        LogFile.UID = DataArea.AdminInfo.UID
        LogFile.Name = DataArea.AdminInfo.Name
        Call LogWrite(LogFile)

        MsgBox(DataArea.Msg39, MsgBoxStyle.OkOnly, DataArea.Title1)

    End Sub

    Private Sub ButtonStat_Click(sender As Object, e As EventArgs) Handles ButtonStat.Click
        ' Opens the statistics form modally with no ModeStatue check.
        FormStatDisp.ShowDialog()
        FormStatDisp.Close()

    End Sub

    Private Sub ヘルプHF1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ヘルプHF1ToolStripMenuItem.Click

        Try

            ' The manual is expected next to the executable and is opened with the program
            ' associated with PDF files (under Mono on Linux through xdg-open, as Mono opens no document itself).
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' The path is wrapped in double quotes so xdg-open gets it as one argument even
                ' when the directory contains spaces. Elsewhere the file path itself is started
                ' and opened by the program associated with PDF files.
                Process.Start("xdg-open", """" & My.Application.Info.DirectoryPath & "/VelvoMex取扱説明書.pdf""")
            Else
                Process.Start(My.Application.Info.DirectoryPath + "\VelvoMex取扱説明書.pdf")
            End If

        Catch

            ' Any exception from Process.Start, not only a missing manual, ends here with the same
            ' message.
            MsgBox("HELPファイルが見つかりません。", MsgBoxStyle.OkOnly, DataArea.Title1)

        End Try

    End Sub


End Class
