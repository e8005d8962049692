Imports System.Drawing.Printing

''' <summary>
''' コントロール情報（ControlInfo の設定値）の表示・印刷
''' </summary>
Public Class FormControlDisp

    ''' <summary>
    ''' Every failure to open or close ends the whole application. The record is read and the
    ''' connection closed before any text is built, so the display works from memory only.
    ''' </summary>
    Private Sub FormControlDisp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If DBOpen(cn1, "VelvoMex1", "625") = False Then
            End
        End If

        ControlRead(ControlInfo)

        If DBClose(cn1, "626") = False Then
            End
        End If

        With ControlInfo
            ' PrintData is the shared string that PrintDataPage prints. Each line is "label =
            ' value", with flags shown through YN. RightMethod True shows セクション毎 and False shows
            ' 個人毎. Numbers and times are joined using the default string conversion.
            PrintData = "コントロール情報" & vbCrLf & vbCrLf _
                & "総合権限モード = " & YN(.AllRight) & vbCrLf _
                & "通常セクション権限モード = " & YN(.NRight) & vbCrLf _
                & "独立セクション権限モード = " & YN(.IndRight) & vbCrLf _
                & "送信権限指定方法 = " & If(.RightMethod, "セクション毎", "個人毎") & vbCrLf _
                & "送信権限なしセクション表示 = " & YN(.NoAuthSectDisp) & vbCrLf _
                & "メール通知 = " & YN(.MailNotice) & ", SMTP = " & .SMTPServer & ", Sender = " & .SenderAddr & vbCrLf _
                & "ユーザセルフ登録 = " & YN(.SelfEntry) & vbCrLf _
                & "データ消去タイムリミット日数 = " & .TimeLimit & vbCrLf _
                & "ログ削除タイムリミット日数 = " & .LogTimeLimit & vbCrLf _
                & "タイマオペレーション = Time " & .TimerOperationTime & ", Day " & .TimerOperationDay & ", Retry " & .TimerOperationRetry & vbCrLf _
                & "期限切れデータ表示 = " & YN(.ExpireDateDisp) & vbCrLf _
                & "閲覧制限 = " & YN(.DispControl) & vbCrLf _
                & "ログインタイムアウト時間 = " & .LoginTimeLimit & vbCrLf _
                & "ノーアクションタイムアウト時間 = " & .NoActionTimeOut & vbCrLf _
                & "ユーザ情報必須項目 = Role " & YN(.UserInfoRole) & ", DOB " & YN(.UserInfoDOB) & ", Addr " & YN(.UserInfoAddr) _
                & ", TelNo " & YN(.UserInfoTelNo) & ", Free " & YN(.UserInfoFree) & ", DAddr " & YN(.UserInfoDAddr) _
                & ", RAddr " & YN(.UserInfoRAddr) & ", Q&A " & YN(.UserInfoQuestion) & vbCrLf
        End With
        TextControl.Text = PrintData
        ' Puts the caret at the start with nothing selected, so the text does not appear
        ' highlighted when shown.
        TextControl.Select(0, 0)

    End Sub

    Private Function YN(ByVal Flag As Boolean) As String
        ' The default is set first, so only a True flag changes the result to あり.
        YN = "なし"
        If Flag = True Then YN = "あり"
    End Function

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        ' Cancelling the dialog returns before printing and before logging. Print raises PrintPage
        ' once for each page and returns before log code 1540 is written.
        PrintDialog1.Document = PrintDocument1
        If PrintDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        PrintDocument1.Print()

        LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1540"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        LogWrite(LogFile)
    End Sub

    ' One page per call; nChrPos keeps the characters of PrintData already printed.
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Static nChrPos As Integer
        PrintDataPage(e, nChrPos)
    End Sub

End Class
