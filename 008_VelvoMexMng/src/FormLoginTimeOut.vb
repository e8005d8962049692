''' <summary>
''' Lets the user view and change the LoginTimeLimit value stored in the shared ControlInfo record.
''' At load the stored value is read and matched to a cmbTm entry. On Set the choice is mapped back
''' to its value and written, then logged under code 1520. Any DBOpen or DBClose failure ends the
''' application through End.
''' </summary>
Public Class FormLoginTimeOut

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    Private Sub FormLoginTimeOut_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If DBOpen(cn1, "VelvoMex1", "141") = False Then End

        ControlRead(ControlInfo)            ' コントロール情報の読込み

        If DBClose(cn1, "142") = False Then End

        ' Zero, negative values or any value other than the six below leave cmbTm's selection
        ' unchanged, so Set may then show Msg63.
        If ControlInfo.LoginTimeLimit > 0 Then
            Select Case ControlInfo.LoginTimeLimit
                Case 30
                    cmbTm.SelectedIndex = 0
                Case 60
                    cmbTm.SelectedIndex = 1
                Case 120
                    cmbTm.SelectedIndex = 2
                Case 180
                    cmbTm.SelectedIndex = 3
                Case 240
                    cmbTm.SelectedIndex = 4
                Case 300
                    cmbTm.SelectedIndex = 5
            End Select
        End If

    End Sub

    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        ' Confirmation is asked before the selection is checked.
        If MsgBox(Msg72, MsgBoxStyle.YesNo, Title1) = vbNo Then Exit Sub

        If cmbTm.SelectedIndex < 0 Then
            MsgBox(Msg63, MsgBoxStyle.OkOnly, Title1)
            Exit Sub
        End If

        ' コントロール情報の読込み
        If Not DBOpen(cn1, "VelvoMex1", "143") Then End
        ' Re-reads the record on the same open connection so only LoginTimeLimit changes and every
        ' other field is written back with its current stored value.
        ControlRead(ControlInfo)

        ' Must mirror the mapping in Load, e.g. index 3 gives 180 here and 180 selects index 3
        ' there; an index outside 0 to 5 keeps the value just read.
        Select Case Me.cmbTm.SelectedIndex
            Case 0
                ControlInfo.LoginTimeLimit = 30
            Case 1
                ControlInfo.LoginTimeLimit = 60
            Case 2
                ControlInfo.LoginTimeLimit = 120
            Case 3
                ControlInfo.LoginTimeLimit = 180
            Case 4
                ControlInfo.LoginTimeLimit = 240
            Case 5
                ControlInfo.LoginTimeLimit = 300
        End Select

        ' コントロール情報の書き戻し
        ControlWrite(ControlInfo)
        If Not DBClose(cn1, "144") Then End

        '------------------------------------------------------------
        ' Logging【制御】
        '------------------------------------------------------------
        LogWkClear(LogFile)
        'ログ情報設定
        LogFile.LogDate = Now                           'ログ発生日時
        LogFile.LogCode = "1520"                        'ログコード
        LogFile.UID = AdminInfo.UID                     '操作者UID
        LogFile.Name = AdminInfo.Name                   '操作者名
        ' Logs the new limit that was just written.
        LogFile.LogData1 = Format(ControlInfo.LoginTimeLimit, "")         '操作概要１
        LogWrite(LogFile)

        MsgBox(Msg73, MsgBoxStyle.OkOnly, Title1)

        Me.Close()

    End Sub
End Class
