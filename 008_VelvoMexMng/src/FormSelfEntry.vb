''' <summary>
''' Lets an administrator view and change the self-entry flag in the control record. Load reads the
''' record and checks Rby when the flag is on. Set re-reads the record, sets the flag from the radio
''' buttons, writes it back and logs the new value. Each handler opens and closes cn1 itself, and a
''' zero result from DBOpen or DBClose ends the application.
''' </summary>
Public Class FormSelfEntry

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        If MsgBox(Msg59, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        If DBOpen(cn1, "VelvoMex1", "119") = 0 Then
            End
        End If

        ' Re-read so that SelfEntry is the only field changed before ControlWrite.
        ControlRead(ControlInfo)
        ControlInfo.SelfEntry = True
        ' The flag becomes false only when Rbn is checked; otherwise it stays true.
        If Rbn.Checked Then
            ControlInfo.SelfEntry = False
        End If
        ControlWrite(ControlInfo)

        If DBClose(cn1, "120") = 0 Then
            End
        End If

        LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1440"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        If ControlInfo.SelfEntry Then
            LogFile.LogData1 = "許可"
        Else
            LogFile.LogData1 = "不許可"
        End If

        LogWrite(LogFile)

        MsgBox(Msg60, , Title1)

        Me.Close()

    End Sub

    Private Sub FormSelfEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If DBOpen(cn1, "VelvoMex1", "117") = 0 Then
            End
        End If

        ControlRead(ControlInfo)

        If ControlInfo.SelfEntry Then
            Rby.Checked = True
        End If

        If DBClose(cn1, "118") = 0 Then
            End
        End If

    End Sub
End Class
