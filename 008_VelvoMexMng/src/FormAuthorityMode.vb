''' <summary>
''' 通常セクション権限モードの設定（ControlInfo.NRight）
''' </summary>
Public Class FormAuthorityMode

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, saves the radio choice into ControlInfo.NRight, closes the
    ''' connection, then logs code 1410 with the new setting and closes the form; answering No
    ''' leaves the stored record untouched.
    ''' </summary>
    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        Dim stat As Integer

        stat = MsgBox(Msg52, MsgBoxStyle.YesNo, Title1)

        If stat = MsgBoxResult.No Then
            Exit Sub
        End If

        ' A failed open or close ends the whole application through End, not just this form.
        If DBOpen(cn1, "VelvoMex1", "623") = False Then
            End
        End If

        ' Read the control record again just before writing, so fields other than NRight are
        ' saved as currently stored.
        ControlRead(ControlInfo)

        ' Any state other than Rbn checked counts as on, so NRight is True unless Rbn is selected.
        ControlInfo.NRight = True

        If Rbn.Checked = True Then
            ControlInfo.NRight = False
        End If

        ControlWrite(ControlInfo)

        If DBClose(cn1, "624") = False Then
            End
        End If

        LogWkClear(LogFile)

        LogFile.LogDate = Now
        LogFile.LogCode = "1410"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name

        ' LogData1 records the value just written, as "あり" for on and "なし" for off.
        If ControlInfo.NRight = True Then
            LogFile.LogData1 = "あり"
        Else
            LogFile.LogData1 = "なし"
        End If

        LogWrite(LogFile)

        MsgBox(Msg53, , Title1)

        Me.Close()

    End Sub

    Private Sub FormAuthorityMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If DBOpen(cn1, "VelvoMex1", "621") = False Then
            End
        End If

        ControlRead(ControlInfo)

        ' Only the off case is set here; when NRight is True the radio buttons keep their designer
        ' state.
        If ControlInfo.NRight = False Then
            Rbn.Checked = True
        End If

        If DBClose(cn1, "622") = False Then
            End
        End If

    End Sub

End Class
