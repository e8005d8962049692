Imports System.Drawing.Printing

''' <summary>
''' ログの表示・印刷（FormMenu が編集した PrintData と、その表示条件 W*）
''' </summary>
Public Class FormPreview

    Private Sub FormPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextLog.Text = PrintData
        ' Clears any selection and puts the caret at the start, so the log opens at its first
        ' line.
        TextLog.Select(0, 0)
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：　表示中のログを印刷する（FormMenu のログ印刷と同じログを残す）
    '-------------------------------------------------------------------------------
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        Try
            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                PrintDocument1.Print()
            End If
            ' This runs after the If, so code 1580 is logged whether the print dialog was
            ' confirmed or cancelled.
            LogWkClear(LogFile)
            LogFile.LogDate = Now
            LogFile.LogCode = "1580"
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFile.LogData1 = "ALL Term"
            ' LogData1 records the period: "ALL Term" unless a term was chosen, in which case it
            ' holds the From and To dates.
            If WRbTermAppoint = True Then
                LogFile.LogData1 = WDDTPFrom.Date & " to " & WDDTPTo.Date
            End If
            LogFile.LogData2 = "All User"
            If WRbUID = True Then
                LogFile.LogData2 = "UID = " & WTextBoxUID
            End If
            ' WRbSys is tested last, so when both it and WRbUID are True the log says "System".
            If WRbSys = True Then
                LogFile.LogData2 = "System"
            End If
            LogWrite(LogFile)
        Catch ex As Exception
            ' An exception from the dialog, the printing or the logging shows Msg78 instead of
            ' leaving the form.
            MsgBox(Msg78, MsgBoxStyle.OkOnly, Title1)
        End Try
    End Sub

    ' One page per call; nChrPos keeps the characters of PrintData already printed.
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Static keeps the count across PrintPage calls; PrintDataPage resets it to 0 after the
        ' last page, so the next print starts from the beginning.
        Static nChrPos As Integer
        PrintDataPage(e, nChrPos)
    End Sub

End Class
