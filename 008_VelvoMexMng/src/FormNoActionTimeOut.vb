''' <summary>
''' ノーアクションタイムアウト時間の設定（ControlInfo.NoActionTimeOut、分単位）
''' </summary>
Public Class FormNoActionTimeOut

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    Private Sub FormNoActionTimeOut_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Reads the control record once to preset the list; an open or close failure ends the
        ' whole application.
        If DBOpen(cn1, "VelvoMex1", "601") = False Then End

        ControlRead(ControlInfo)            ' コントロール情報の読込み

        If DBClose(cn1, "602") = False Then End

        ' A value not in the list leaves SelectedIndex at -1, so Set needs a fresh choice.
        cmbTm.SelectedIndex = cmbTm.Items.IndexOf(Format(ControlInfo.NoActionTimeOut))

    End Sub

    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        ' Confirmation comes before the selection check, so an empty choice is reported only after
        ' the user agrees.
        If MsgBox(Msg206, MsgBoxStyle.YesNo, Title1) = vbNo Then Exit Sub

        If cmbTm.SelectedIndex < 0 Then
            MsgBox(Msg63, MsgBoxStyle.OkOnly, Title1)
            Exit Sub
        End If

        ' コントロール情報の読込み
        If Not DBOpen(cn1, "VelvoMex1", "603") Then End
        ' The record is read again just before writing, so fields other than NoActionTimeOut are
        ' saved as currently stored.
        ControlRead(ControlInfo)

        ' The list items are minute values held as text; CInt turns the chosen one into the stored
        ' number.
        ControlInfo.NoActionTimeOut = CInt(cmbTm.SelectedItem)

        ' コントロール情報の書き戻し
        ControlWrite(ControlInfo)
        If Not DBClose(cn1, "604") Then End

        LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1660"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        ' Format with an empty format string writes the plain number, for example 30 as "30".
        LogFile.LogData1 = Format(ControlInfo.NoActionTimeOut, "")
        LogWrite(LogFile)

        MsgBox(Msg207, MsgBoxStyle.OkOnly, Title1)

        Me.Close()

    End Sub
End Class
