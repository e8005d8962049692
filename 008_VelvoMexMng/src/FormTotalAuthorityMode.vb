''' <summary>
''' 総合権限モードの設定（ControlInfo.AllRight）
''' </summary>
Public Class FormTotalAuthorityMode

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, saves the radio choice into ControlInfo.AllRight, closes the
    ''' connection, then logs code 1400 with the new setting and closes the form; answering No
    ''' leaves the stored record untouched.
    ''' </summary>
    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        Dim stat As Integer

        stat = MsgBox(Msg50, MsgBoxStyle.YesNo, Title1)

        If stat = MsgBoxResult.No Then
            Exit Sub
        End If

        ' A failed open or close ends the whole application through End, not just this form.
        If DBOpen(cn1, "VelvoMex1", "107") = False Then
            End
        End If

        ' Read the control record again just before writing, so fields other than AllRight are
        ' saved as currently stored.
        ControlRead(ControlInfo)

        ' Any state other than Rbn checked counts as on, so AllRight is True unless Rbn is
        ' selected.
        ControlInfo.AllRight = True

        If Rbn.Checked = True Then
            ControlInfo.AllRight = False
        End If

        ControlWrite(ControlInfo)

        If DBClose(cn1, "108") = False Then
            End
        End If

        LogWkClear(LogFile)

        LogFile.LogDate = Now
        LogFile.LogCode = "1400"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name

        ' LogData1 records the value just written, as "あり" for on and "なし" for off.
        If ControlInfo.AllRight = True Then
            LogFile.LogData1 = "あり"
        Else
            LogFile.LogData1 = "なし"
        End If

        LogWrite(LogFile)

        MsgBox(Msg51, , Title1)

        Me.Close()

    End Sub

    Private Sub FormTotalAuthorityMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If DBOpen(cn1, "VelvoMex1", "105") = False Then
            End
        End If

        ControlRead(ControlInfo)

        ' Only the off case is set here; when AllRight is True the radio buttons keep their
        ' designer state.
        If ControlInfo.AllRight = False Then
            Rbn.Checked = True
        End If

        If DBClose(cn1, "106") = False Then
            End
        End If

    End Sub

End Class
