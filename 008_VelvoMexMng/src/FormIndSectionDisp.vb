''' <summary>
''' 独立セクション情報の表示・印刷（FormIndSEctionEntry, FormIndSectionEdit から選択にも使う）
''' Lists IndSectionInfo into IndSectionDispTemp. PrintDisable picks the mode, as in FormUserDisp: select (True) or
''' print (False).
''' </summary>
Public Class FormIndSectionDisp

    ''' <summary>
    ''' Slct turns True only after a click on a valid row. Rcnt is the row count taken at load and
    ''' also bounds the valid grid rows and the print loop.
    ''' </summary>
    Private Slct As Boolean
    Private Rcnt As Integer
    ''' <summary>
    ''' 1-based index into IndSectionDispTemp, meaningful only while Slct is True.
    ''' </summary>
    Private SlctNo As Integer

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub FormIndSectionDisp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Rc As Integer

        ' PrintDisable is a shared flag set by the opener before showing this form. True gives the
        ' select mode and False gives the print mode.
        If PrintDisable Then
            ButtonPrint.Visible = False
            ButtonSelect.Visible = True
            Me.Text = "独立セクション選択"
            lblSelect.Visible = True
        Else
            ButtonPrint.Visible = True
            ButtonSelect.Visible = False
        End If

        If Not DBOpen(cn1, "VelvoMex2", "176") Then
            End
        End If
        ' The count is taken first because RecordGet does not stop at the end of the rows. It
        ' sizes the array and bounds the read loop.
        If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", "", Rcnt, "177") Then
            End
        End If
        If Rcnt > 0 Then
            ' ReDim(Rcnt) gives indexes 0 to Rcnt. Slot 0 is left unused and entries 1 to Rcnt
            ' hold the sections, so 3 sections give an array of length 4.
            ReDim IndSectionDispTemp(Rcnt)
            ' Rc at 0 makes the first RecordGet run the query. Later calls in the loop advance the
            ' same reader in dr1.
            Rc = 0
            For i As Integer = 1 To Rcnt
                If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", "", Rc, "178") Then
                    End
                End If
                ' Grid row i - 1 is filled from entry i, which the click handler relies on.
                IndSectionInfoRead(dr1, IndSectionDispTemp(i))
                With IndSectionDispTemp(i)
                    DGVSection.Rows.Add(.SCode, .Name, .NRightFName, .NRightColCode, .IRightFName, .IRightColCode)
                End With
            Next
        End If
        If Not DBClose(cn1, "179") Then
            End
        End If
        ' Reset here, so Select does nothing until a row has been clicked.
        Slct = False
    End Sub

    Private Sub DGVSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGVSection.Click
        With DGVSection
            ' Rows at index Rcnt or beyond have no matching entry, so a click there keeps the
            ' previous choice.
            If .CurrentCell IsNot Nothing AndAlso (.CurrentCell.RowIndex >= 0 And .CurrentCell.RowIndex < Rcnt) Then
                ' Row r was filled from IndSectionDispTemp(r + 1).
                SlctNo = .CurrentCell.RowIndex + 1
                lblSelect.Text = "選択セクション : " & IndSectionDispTemp(SlctNo).SCode & "(" & IndSectionDispTemp(SlctNo).Name & ")"
                Slct = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Hands the chosen section back in IndSectionEditWk (FormIndSectionEdit.ButtonDisp_Click).
    ''' </summary>
    Private Sub ButtonSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelect.Click
        ' Without a selection the button does nothing and the form stays open. TargetSelected
        ' tells the opener that IndSectionEditWk holds a choice.
        If Slct Then
            IndSectionEditWk = IndSectionDispTemp(SlctNo)
            TargetSelected = True
            Me.Close()
        End If
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click

        Dim Log_Err As Exception
        ' With no sections there is nothing to print and no log entry is written.
        If Rcnt < 1 Then
            Exit Sub
        End If

        '印刷データを作成する
        PrintData = "独立セクション情報" & vbCrLf & vbCrLf
        For i As Integer = 1 To Rcnt
            With IndSectionDispTemp(i)
                PrintData = PrintData & "Section Code = " & .SCode & ", "
                PrintData = PrintData & "Section Name = " & .Name & ", "
                PrintData = PrintData & "Section Right File = " & .NRightFName & "(" & .NRightColCode & "), "
                PrintData = PrintData & "Independent Section Right File = " & .IRightFName & "(" & .IRightColCode & ")" & vbCrLf
            End With
        Next

        ' Any exception from the dialog, printing or logging is caught and kept only in Log_Err,
        ' so the user sees no message.
        Try
            PrintDialog1.Document = Me.PrintDocument1
            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocument1.Print()
            End If

            ' This runs whether or not the dialog returned OK, so a cancelled print is logged too.
            LogFunc.LogWkClear(LogFile)
            LogFile.LogDate = Now
            LogFile.LogCode = "1600"        'セクション情報印刷
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFile.LogData1 = "独立セクション"
            LogFunc.LogWrite(LogFile)
        Catch Log_EX As Exception
            Log_Err = Log_EX
        End Try

    End Sub

    ''' <summary>
    ''' One page of PrintData per call; printCount keeps the characters already printed.
    ''' </summary>
    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Static printCount As Integer
        PrintDataPage(e, printCount)
    End Sub

End Class
