' Lets the user pick a date range and a user filter (all users, one UID or system), then reads the
' matching log entries, formats them and shows them in a preview dialog. Radio-button handlers
' enable or disable the date pickers and UID box to match the selection. The display button
' validates the dates and UID first, passes the choices to LogRead, formats the results with
' LogEdit into PrintData, writes a log record with code 1570 describing the filter, copies the
' selections into the W-prefixed fields and opens FormPreview modally.
Partial Public Class FormMenu
    Inherits System.Windows.Forms.Form

#Region " ログアウトボタン "
    Private Sub ButtonEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnd.Click
        Me.Close()

    End Sub
#End Region

#Region " ラジオボタン処理 "
    Private Sub RbTermAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbTermAll.CheckedChanged
        If RbTermAll.Checked = True Then
            DDTPFrom.Enabled = False
            DDTPTo.Enabled = False
        Else
            DDTPFrom.Enabled = True
            DDTPTo.Enabled = True
        End If
    End Sub

    Private Sub RbTermAppoint_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbTermAppoint.CheckedChanged
        If RbTermAppoint.Checked = True Then
            DDTPFrom.Enabled = True
            DDTPTo.Enabled = True
        Else
            DDTPFrom.Enabled = False
            DDTPTo.Enabled = False
        End If
    End Sub

    Private Sub RbAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbAll.CheckedChanged
        If RbAll.Checked = True Then
            TextBoxUID.Enabled = False
        Else
            TextBoxUID.Enabled = True
        End If
    End Sub

    Private Sub RbUID_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbUID.CheckedChanged
        If RbUID.Checked = True Then
            TextBoxUID.Enabled = True
        Else
            TextBoxUID.Enabled = False
        End If
    End Sub
#End Region

#Region " 日付チェック "
    ''' <summary>
    ''' Returns True at once in all-term mode. Only the date parts are compared, so From 5 Mar 23:00
    ''' with To 5 Mar 08:00 passes, and equal dates are accepted.
    ''' </summary>
    Private Function Datecheck() As Boolean
        Dim strDate As DateTime
        Datecheck = True
        If RbTermAll.Checked = True Then
            Exit Function
        End If
        strDate = DDTPFrom.Value
        If strDate.Date > (DDTPTo.Value).Date Then
            Datecheck = False
            MsgBox(Msg4, , Title1)
            Exit Function
        End If
    End Function
#End Region

#Region " ログの表示 "
    Private Sub ButtonLogDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogDisp.Click
        Dim mode As Integer '0:ALL 1:UID 2:SYS
        If Datecheck() = False Then
            Exit Sub
        End If
        If LogUIDCheck() = False Then
            Exit Sub
        End If
        '表示用に保存
        PrintData = ""
        Cursor.Current = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the read blocks the UI thread.
        Application.DoEvents()
        mode = 0
        If RbUID.Checked = True Then
            mode = 1
        End If
        ' Checked after RbUID, so if both were checked, mode 2 would win.
        If RbSys.Checked = True Then
            mode = 2
        End If
        ' The picker values are passed even in all-term mode; the first argument tells LogRead
        ' which case applies.
        LogRead(RbTermAll.Checked, DDTPFrom.Value, DDTPTo.Value, mode, TextBoxUID.Text, LogArray, LogArrayCount)
        ' With no matching entries, the cursor is restored and a message shown, and no log record
        ' is written and no preview is opened.
        If LogArrayCount = 0 Then
            '０件
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            NoLogData()
            Exit Sub
        End If
        LogEdit(LogArray, LogArrayCount, PrintData)
        ' Any exception from logging or preview shows Msg8 and skips the remaining steps. The
        ' cursor is reset on both paths.
        Try
            LogWkClear(LogFile)
            LogFile.LogDate = Now
            LogFile.LogCode = "1570"
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFile.LogData1 = "ALL Term"
            If RbTermAppoint.Checked = True Then
                ' Concatenating a Date with a string uses the current culture's date format.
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
            WRbTermAppoint = RbTermAppoint.Checked
            WDDTPFrom = DDTPFrom.Value
            WDDTPTo = DDTPTo.Value
            WRbUID = RbUID.Checked
            WTextBoxUID = TextBoxUID.Text
            WRbSys = RbSys.Checked
            FormPreview.ShowDialog()
            FormPreview.Close()
        Catch ex As System.Exception
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            MsgBox(Msg8, , Title1)
        End Try
        Cursor.Current = Cursors.Default
        Application.DoEvents()
    End Sub

    Private Sub NoLogData()
        MsgBox(Msg99, , Title1)
    End Sub
#End Region

End Class
