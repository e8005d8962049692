' Edits the mail notice setting in the shared control record: an on/off flag, an SMTP server and a
' sender address. Load reads the record and, when notices are on, checks Rby and fills both text
' boxes. Toggling Rby enables or disables the boxes. Set validates the input, asks for
' confirmation, reads, modifies and writes the record, then logs code 1430 with the result.
Option Strict On

Public Class FormMailNotice

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()

    End Sub

    Private Sub FormMailNotice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If DBOpen(cn1, "VelvoMex1", "113") = False Then
            End
        End If

        ControlRead(ControlInfo)
        ' When notices are off, the boxes stay empty and the radio buttons keep their designer
        ' state.
        If ControlInfo.MailNotice = True Then
            Rby.Checked = True
            txtSMTP.Text = ControlInfo.SMTPServer
            txtSender.Text = ControlInfo.SenderAddr
        End If

        If DBClose(cn1, "114") = False Then
            End
        End If

    End Sub

    Private Sub Rby_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rby.CheckedChanged

        If Rby.Checked = True Then
            txtSMTP.Enabled = True
            txtSender.Enabled = True
        Else
            txtSMTP.Enabled = False
            txtSender.Enabled = False
        End If

    End Sub

    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click

        If Rby.Checked = True Then
            ' Both fields are required only while Rby is checked. Clearing a notice needs neither.
            If txtSMTP.Text = "" Or txtSender.Text = "" Then
                MsgBox(Msg56, MsgBoxStyle.OkOnly, Title1)

                Return
            End If
        End If

        If MsgBox(Msg57, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then Return

        If DBOpen(cn1, "VelvoMex1", "115") = False Then
            End
        End If

        ControlRead(ControlInfo)
        ' The server and address are overwritten only when both boxes are non-empty. Otherwise the
        ' previously stored values are kept, even when notices are being turned off.
        If txtSMTP.Text <> "" And txtSender.Text <> "" Then
            ControlInfo.SMTPServer = txtSMTP.Text
            ControlInfo.SenderAddr = txtSender.Text
        End If
        ' MailNotice is cleared only when Rbn is checked, so it stays True if neither radio button
        ' is checked.
        ControlInfo.MailNotice = True
        If Rbn.Checked = True Then ControlInfo.MailNotice = False
        ControlWrite(ControlInfo)

        If DBClose(cn1, "116") = False Then
            End
        End If

        LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1430"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        ' LogData1 records "する" (on) or "しない" (off). The server and address are logged only when
        ' notices are on.
        If ControlInfo.MailNotice = True Then
            LogFile.LogData1 = "する"
            LogFile.LogData2 = ControlInfo.SMTPServer
            LogFile.LogData3 = ControlInfo.SenderAddr
        Else
            LogFile.LogData1 = "しない"
            LogFile.LogData2 = ""
            LogFile.LogData3 = ""
        End If
        LogWrite(LogFile)

        MsgBox(Msg58, MsgBoxStyle.OkOnly, Title1)

        Me.Close()

    End Sub

End Class
