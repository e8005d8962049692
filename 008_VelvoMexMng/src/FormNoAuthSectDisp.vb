''' <summary>
''' 送信権限のないセクション一覧の表示方法の設定（ControlInfo.NoAuthSectDisp）
''' </summary>
Public Class FormNoAuthSectDisp

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        If MsgBox(Msg208, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        If DBOpen(cn1, "VelvoMex1", "607") = False Then
            End
        End If

        ' Read the record again before saving so the write carries its current values; only NoAuthSectDisp is changed.
        ControlRead(ControlInfo)
        ControlInfo.NoAuthSectDisp = Rby.Checked
        ControlWrite(ControlInfo)

        If DBClose(cn1, "608") = False Then
            End
        End If

        LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1670"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        If ControlInfo.NoAuthSectDisp Then
            LogFile.LogData1 = "表示する"
        Else
            LogFile.LogData1 = "表示しない"
        End If
        LogWrite(LogFile)

        MsgBox(Msg209, , Title1)

        Me.Close()

    End Sub

    Private Sub FormNoAuthSectDisp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If DBOpen(cn1, "VelvoMex1", "609") = False Then
            End
        End If

        ControlRead(ControlInfo)

        ' Rbn starts checked in the designer, so only the shown case needs setting here.
        If ControlInfo.NoAuthSectDisp Then
            Rby.Checked = True
        End If

        If DBClose(cn1, "610") = False Then
            End
        End If

    End Sub
End Class
