Option Strict Off
Option Explicit On 

Imports ADODB
Imports System.IO
Imports System
Imports VelvoMexMng.DataArea
Imports System.Data.SqlClient
Imports System.DBNull
Imports System.Drawing.Printing
Imports System.Data.OleDb

Partial Public Class FormMenu

    Inherits System.Windows.Forms.Form

#Region "ログ関連"

    '-------------------------------------------------------------------------------
    '   機能：　ログ編集処理
    '
    '   引数：　LogArray（-）　　：ログデータ（一括）
    '           LogArrayCount（-）：レコード数
    '           PrintData（-）     ：編集データ
    '-------------------------------------------------------------------------------
    Private Sub LogEdit(ByRef LogArray() As LogFile_STR, ByRef LogArrayCount As Integer, ByRef PrintData As String)

        Dim i As Integer

        ' PrintData is reset first because it is passed ByRef and would otherwise keep text from
        ' an earlier call.
        PrintData = ""
        ' Records are read from index 1 up to LogArrayCount, so element 0 is never used; with a
        ' count of 0 the loop does not run and PrintData stays empty.
        For i = 1 To LogArrayCount
            ' Format with an empty format string gives the general date text; each record becomes
            ' one comma-separated line ending in vbNewLine, so three records give three lines.
            PrintData = PrintData & Format(LogArray(i).LogDate, "") & ", LogCode = " & LogArray(i).LogCode _
                        & ", UserID = " & LogArray(i).UID _
                         & ", Name = " & LogArray(i).Name _
                         & ", " & LogArray(i).LogData1 & ", " & LogArray(i).LogData2 _
                         & ", " & LogArray(i).LogData3 & ", " & LogArray(i).LogData4 _
                         & ", " & LogArray(i).LogData5 & ", " & LogArray(i).LogData6 _
                         & ", " & LogArray(i).LogData7 & ", " & LogArray(i).LogData8 _
                         & ", " & LogArray(i).LogData9 & ", " & LogArray(i).LogData10 & vbNewLine
        Next i

    End Sub

    '-------------------------------------------------------------------------------
    '   機能：　ログ印刷ボタン処理
    '-------------------------------------------------------------------------------
    Private Sub ButtonLogPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogPrint.Click
        Dim mHBRET As Boolean
        Dim mLogSelect As Integer

        ' 入力チェック
        mHBRET = Datecheck()
        ' Each check shows its own message on failure, so the handler only has to return.
        If mHBRET = False Then
            Exit Sub
        End If

        mHBRET = LogUIDCheck()
        If mHBRET = False Then
            Exit Sub
        End If

        ' DoEvents lets the wait cursor appear before the read, which may take a while.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' Mode 0 means all users, 1 a single UID and 2 system entries; RbSys is tested last, so it
        ' wins if both it and RbUID were checked.
        mLogSelect = 0    'ALL  
        If RbUID.Checked = True Then
            mLogSelect = 1 'UID  
        End If
        If RbSys.Checked = True Then
            mLogSelect = 2 'SYS
        End If

        ' RbTermAll.Checked tells LogRead whether the From/To range applies; the call fills
        ' LogArray and LogArrayCount in place.
        Call LogFunc.LogRead(RbTermAll.Checked, DDTPFrom.Value, DDTPTo.Value, mLogSelect, TextBoxUID.Text, LogArray, LogArrayCount)

        ' The cursor is restored before the no-data notice so the message is not shown under a
        ' wait cursor.
        If LogArrayCount = 0 Then
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            NoLogData()
            Exit Sub
        End If

        Call LogEdit(LogArray, LogArrayCount, PrintData)

        Try
            PrintDialog1.Document = PrintDocument1
            ' Printing happens only when the dialog returns OK, but the audit entry below is
            ' written in either case.
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                PrintDocument1.Print()
            End If
            '□ログ書込み（実施日時、ログコード、コード名１、コード名２、コード名３、コード名４）
            Call LogWkClear(LogFile)
            ' The audit entry records who acted and which filter was used; a chosen range gives
            ' LogData1 as the From and To dates joined by " to ", with the time of day dropped by
            ' .Date.
            LogFile.LogDate = Now
            LogFile.LogCode = "1580"
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFile.LogData1 = "ALL Term"
            If RbTermAppoint.Checked = True Then
                LogFile.LogData1 = DDTPFrom.Value.Date & " to " & DDTPTo.Value.Date
            End If
            LogFile.LogData2 = "All User"
            If RbUID.Checked = True Then
                LogFile.LogData2 = "UID = " & TextBoxUID.Text
            End If
            If RbSys.Checked = True Then
                LogFile.LogData2 = "System"
            End If
            LogWrite(LogFile)
        Catch ex As Exception
            ' Any exception from the dialog, the printing or the audit write ends here with Msg78;
            ' the cursor is reset again after the Try block either way.
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            MsgBox(Msg78, MsgBoxStyle.OkOnly, Title1)
        End Try

        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub

    '-------------------------------------------------------------------------------
    '   機能：　ログＣＳＶファイル保存ボタン処理
    '-------------------------------------------------------------------------------
    Private Sub ButtonLogFileOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogFileOut.Click
        Dim mHBRET As Boolean
        Dim mLogSelect As Integer

        ' 入力チェック
        mHBRET = Datecheck()
        If mHBRET = False Then
            Exit Sub
        End If
        mHBRET = LogUIDCheck()
        If mHBRET = False Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        Dim FileName As String

        mLogSelect = 0    'ALL
        If RbUID.Checked = True Then
            mLogSelect = 1 'UID
        End If
        If RbSys.Checked = True Then
            mLogSelect = 2 'SYS
        End If

        Call LogRead(RbTermAll.Checked, DDTPFrom.Value, DDTPTo.Value, mLogSelect, TextBoxUID.Text, LogArray, LogArrayCount)

        If LogArrayCount = 0 Then
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            NoLogData()
            Exit Sub
        End If

        Call LogEdit(LogArray, LogArrayCount, PrintData)

        ' The cursor returns to normal before the save dialog so the user does not choose a file
        ' under a wait cursor.
        Cursor.Current = Cursors.Default
        Application.DoEvents()

        Dim FilePath As String

        With dlgCommonDialogSave

            ' Clearing FileName stops the dialog from proposing the previous choice.
            .FileName = ""
            .Title = "名前を付けて保存"
            .Filter = "ﾛｸﾞﾌｧｲﾙ (*.log)|*.log"

            'ダイアログを表示する
            If dlgCommonDialogSave.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            'OKボタンがクリックされたとき、選択されたファイル名を取得する
            FilePath = .FileName
            ' DirectoryInfo.Name returns the last path segment, which here is the file name
            ' without its folder.
            Dim dir As DirectoryInfo = New DirectoryInfo(.FileName)
            FileName = dir.Name 'ファイル名の取得

        End With

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        Try


            Dim FileNo As Integer
            Dim i As Integer

            ' FreeFile supplies an unused file number for the VB file functions.
            FileNo = FreeFile()

            ' Append mode keeps whatever the chosen file already holds and adds the new lines
            ' after it; a missing file is created.
            FileOpen(FileNo, FilePath, OpenMode.Append)

            For i = 1 To LogArrayCount
                ' The line is rebuilt for each record instead of reusing LogEdit's text, and it
                ' has no vbNewLine because PrintLine adds the line terminator itself.
                PrintData = Format(LogArray(i).LogDate, "") & ", LogCode = " & LogArray(i).LogCode _
                            & ", UserID = " & LogArray(i).UID _
                             & ", Name =" & LogArray(i).Name _
                             & ", " & LogArray(i).LogData1 & ", " & LogArray(i).LogData2 _
                             & ", " & LogArray(i).LogData3 & ", " & LogArray(i).LogData4 _
                             & ", " & LogArray(i).LogData5 & ", " & LogArray(i).LogData6 _
                             & ", " & LogArray(i).LogData7 & ", " & LogArray(i).LogData8 _
                             & ", " & LogArray(i).LogData9 & ", " & LogArray(i).LogData10
                PrintLine(FileNo, PrintData)
            Next


            FileClose(FileNo)


            '□ログ書込み（実施日時、ログコード、コード名１、コード名２、コード名３、コード名４）
            Call LogWkClear(LogFile)
            ' The audit fields match the print case apart from code 1590; they are written only
            ' after FileClose, so a write failure skips the audit entry.
            LogFile.LogDate = Now
            LogFile.LogCode = "1590"
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFile.LogData1 = "ALL Term"
            If RbTermAppoint.Checked = True Then
                LogFile.LogData1 = DDTPFrom.Value.Date & " to " & DDTPTo.Value.Date
            End If
            LogFile.LogData2 = "All User"
            If RbUID.Checked = True Then
                LogFile.LogData2 = "UID = " & TextBoxUID.Text
            End If
            If RbSys.Checked = True Then
                LogFile.LogData2 = "System"
            End If
            LogWrite(LogFile)

            Cursor.Current = Cursors.Default
            Application.DoEvents()
            MsgBox(Msg39, , Title1)
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            ' Msg101 covers failures while opening, writing or closing the file and during the
            ' audit write.
            MsgBox(Msg101, , Title1)
            Exit Sub

        End Try


    End Sub

    '-------------------------------------------------------------------------------
    '   機能：　ログクリアー
    '-------------------------------------------------------------------------------
    Private Sub ButtonLogClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogClear.Click
        Dim mHBRET As Boolean
        Dim mLogSelect As Integer
        Dim mLogFileSizeRate As Double
        Dim mLogFileInfo As FileInfo

        ' 入力チェック
        mHBRET = Datecheck()
        If mHBRET = False Then
            Exit Sub
        End If
        mHBRET = LogUIDCheck()
        If mHBRET = False Then
            Exit Sub
        End If
        ' Clearing needs an explicit Yes; answering No leaves the log untouched.
        If MsgBox(Msg79, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        mLogSelect = 0    'ALL
        If RbUID.Checked = True Then
            mLogSelect = 1 'UID
        End If
        If RbSys.Checked = True Then
            mLogSelect = 2 'SYS
        End If

        'ログファイル使用率（％）
        mLogFileInfo = New FileInfo(DBPath & "\VelvoMex5." & Ext)

        ' The file size is shown as a percentage of 2,147,483,648 bytes (2 GiB); for example, a
        ' 536,870,912-byte file gives 25. It is measured before LogClear, so it reflects the size
        ' before clearing.
        mLogFileSizeRate = mLogFileInfo.Length / 2147483648 * 100


        ' The same term, mode and UID filter as for reading are passed; LogArray and LogArrayCount
        ' go ByRef and may be changed.
        Call LogClear(RbTermAll.Checked, DDTPFrom.Value, DDTPTo.Value, mLogSelect, TextBoxUID.Text, LogArray, LogArrayCount)

        ' The audit entry is built after LogClear returns, with code 1560.
        LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1560"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        LogFile.LogData1 = "ALL Term"
        If RbTermAppoint.Checked = True Then
            LogFile.LogData1 = DDTPFrom.Value.Date & " to " & DDTPTo.Value.Date
        End If
        LogFile.LogData2 = "All User"
        If RbUID.Checked = True Then
            LogFile.LogData2 = "UID = " & TextBoxUID.Text
        End If
        If RbSys.Checked = True Then
            LogFile.LogData2 = "System"
        End If
        ' "##0.00" always shows two decimals, so 25 becomes "25.00%".
        LogFile.LogData3 = "クリア前のログファイル使用率 = " & Format(mLogFileSizeRate, "##0.00") & "%"
        LogWrite(LogFile)

        Cursor.Current = Cursors.Default
        Application.DoEvents()
        MsgBox(Msg39, , Title1)

    End Sub

    '-------------------------------------------------------------------------------
    '   機能：　ＵＩＤの入力チェック
    '-------------------------------------------------------------------------------
    Private Function LogUIDCheck() As Boolean

        ' The result defaults to True, so the All and System choices pass without further checks.
        LogUIDCheck = True

        If RbAll.Checked = True Then
            Exit Function
        End If

        ' Only UID mode needs input; an empty box shows Msg5 and fails, while text made only of
        ' spaces is not empty and passes.
        If RbUID.Checked = True Then
            If TextBoxUID.Text = "" Then
                MsgBox(Msg5, MsgBoxStyle.OkOnly, Title1)
                LogUIDCheck = False
                Exit Function
            End If

        End If

    End Function

#End Region


    '印刷

    '-------------------------------------------------------------------------------
    '   機能：　メニュー終了処理
    '-------------------------------------------------------------------------------
    Private Sub 終了XToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了XToolStripMenuItem.Click
        ' Close raises the form's FormClosing and FormClosed events before the menu form goes
        ' away.
        Me.Close()
    End Sub

End Class
