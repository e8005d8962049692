Imports System.IO

''' <summary>
''' データベースのバックアップ
''' </summary>
Public Class FormDBBackUp
    Inherits System.Windows.Forms.Form

    ' バックアップするデータベース（VelvoMex7 は起動中の排他用に開いているので除く）と添付ファイルのフォルダ
    Dim DBNames() As String = {"VelvoMex1", "VelvoMex2", "VelvoMex3", "VelvoMex4", "VelvoMex5", "VelvoMex6", "VelvoMex8"}
    ''' <summary>
    ''' These subfolders of DBPath are copied whole beside the database files. Both lists drive the
    ''' backup, the restore pre-check and the restore, so a name added here changes all three.
    ''' </summary>
    Dim Folders() As String = {"SAttachSave", "RAttachSave", "ResAttachFile"}

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    '********************************************************************************
    '　処理概要：バックアップ（データベースと添付ファイルのフォルダを指定フォルダへコピーする）
    '********************************************************************************
    Private Sub ButtonBackUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBackUp.Click

        ' The target must already exist. Neither backup nor restore creates the chosen folder.
        If TextFolder.Text = "" OrElse Directory.Exists(TextFolder.Text) = False Then
            MsgBox(Msg63, MsgBoxStyle.OkOnly, Title1)
            Exit Sub
        End If

        If MsgBox(Msg44, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' DoEvents lets the wait cursor appear before the copies block the UI thread.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        Try
            ' Same-named files in the target are overwritten. The first failure stops the loop, so
            ' files copied before it stay in place, and no log entry is written.
            For Each DBName As String In DBNames
                File.Copy(DBPath & "\" & DBName & "." & Ext, TextFolder.Text & "\" & DBName & "." & Ext, True)
            Next
            For Each Folder As String In Folders
                ' FolderCopy replaces each target folder entirely, so files that exist only in the
                ' old backup are removed.
                FolderCopy(DBPath & "\" & Folder, TextFolder.Text & "\" & Folder)
            Next
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(Msg116, MsgBoxStyle.OkOnly, Title1)
            Exit Sub
        End Try

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        ' Reached only after every copy succeeded. Log code 1320 records the target folder in
        ' LogData2.
        Call LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1320"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        LogFile.LogData1 = "BackUp"
        LogFile.LogData2 = TextFolder.Text
        Call LogWrite(LogFile)

        MsgBox(Msg39, MsgBoxStyle.OkOnly, Title1)

    End Sub

    '********************************************************************************
    '　処理概要：リストア（指定フォルダのバックアップを戻し、管理ツールを終了する）
    '********************************************************************************
    Private Sub ButtonRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRestore.Click

        If TextFolder.Text = "" OrElse Directory.Exists(TextFolder.Text) = False Then
            MsgBox(Msg63, MsgBoxStyle.OkOnly, Title1)
            Exit Sub
        End If

        ' Every database file and folder must be present in the backup before anything live is
        ' overwritten, so an incomplete folder is rejected while the current data is still
        ' untouched.
        For Each DBName As String In DBNames
            If File.Exists(TextFolder.Text & "\" & DBName & "." & Ext) = False Then
                MsgBox(Msg117, MsgBoxStyle.OkOnly, Title1)
                Exit Sub
            End If
        Next
        For Each Folder As String In Folders
            If Directory.Exists(TextFolder.Text & "\" & Folder) = False Then
                MsgBox(Msg117, MsgBoxStyle.OkOnly, Title1)
                Exit Sub
            End If
        Next

        If MsgBox(Msg45, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        Try
            For Each DBName As String In DBNames
                ' Copies the backup over the live files. A failure part way through leaves some
                ' files restored and others as they were.
                File.Copy(TextFolder.Text & "\" & DBName & "." & Ext, DBPath & "\" & DBName & "." & Ext, True)
            Next
            For Each Folder As String In Folders
                FolderCopy(TextFolder.Text & "\" & Folder, DBPath & "\" & Folder)
            Next
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(Msg116, MsgBoxStyle.OkOnly, Title1)
            Exit Sub
        End Try

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        Call LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1330"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        LogFile.LogData1 = "Restore"
        LogFile.LogData2 = TextFolder.Text
        Call LogWrite(LogFile)

        ' After the message, End stops the whole application, so nothing else in this run keeps
        ' working with data that was read before the restore.
        MsgBox(Msg118, MsgBoxStyle.OkOnly, Title1)
        End

    End Sub

    ' フォルダを中身ごとコピーする（コピー先は置き換える）
    Private Sub FolderCopy(ByVal Src As String, ByVal Dst As String)
        ' Dst is deleted before Src is read. If Src is missing, the old Dst is already gone when
        ' the exception reaches the caller's Try. Files are copied without overwrite because the
        ' folder is freshly created, and subfolders recurse. For example, Src\a.txt and
        ' Src\sub\b.txt become Dst\a.txt and Dst\sub\b.txt.
        If Directory.Exists(Dst) Then
            Directory.Delete(Dst, True)
        End If
        Directory.CreateDirectory(Dst)
        For Each F As String In Directory.GetFiles(Src)
            File.Copy(F, Dst & "\" & Path.GetFileName(F))
        Next
        For Each D As String In Directory.GetDirectories(Src)
            FolderCopy(D, Dst & "\" & Path.GetFileName(D))
        Next
    End Sub

End Class
