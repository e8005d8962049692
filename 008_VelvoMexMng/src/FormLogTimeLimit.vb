' Lets an administrator pick a log time limit from a twelve-entry combo box and stores it in the
' shared control record as (selected index + 1) * 60. On load, the database is opened, the control
' record is read, the database is closed again, and the stored value is mapped back to a combo
' selection. On Set, the user confirms, the selection is checked, the record is re-read, the new
' limit is written back, and a log entry with code 1460 is written. Any failure to open or close
' the database ends the whole program through End.
Option Strict On

Public Class FormLogTimeLimit

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()

    End Sub

    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click
        ' Confirmation is asked before the selection is validated, so a "No" exits even when
        ' nothing is selected.
        If MsgBox(Msg64, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub

        End If

        If cmbDay.SelectedIndex < 0 Then
            MsgBox(Msg63, MsgBoxStyle.OkOnly, Title1)
            Exit Sub

        End If

        If DBOpen(cn1, "VelvoMex1", "127") = False Then
            End
        End If

        ' The whole record is re-read just before writing, so only LogTimeLimit changes and the
        ' other fields are written back as read.
        ControlRead(ControlInfo)

        ' Example: index 2 gives (2 + 1) * 60 = 180, which Load maps back to index 2.
        ControlInfo.LogTimeLimit = (cmbDay.SelectedIndex + 1) * 60

        ControlWrite(ControlInfo)

        If DBClose(cn1, "128") = False Then
            End
        End If

        LogWkClear(LogFile)
        LogFile.LogDate = Now
        LogFile.LogCode = "1460"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        ' The stored number is logged as text, for example "180".
        LogFile.LogData1 = Format(ControlInfo.LogTimeLimit)
        LogWrite(LogFile)

        MsgBox(Msg65, MsgBoxStyle.OkOnly, Title1)

        Me.Close()

    End Sub

    Private Sub FormLogTimeLimit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If DBOpen(cn1, "VelvoMex1", "125") = False Then
            End
        End If

        ControlRead(ControlInfo)

        If DBClose(cn1, "126") = False Then
            End
        End If

        ' A zero, negative or unlisted value leaves the combo selection as it is, and Set then
        ' rejects a missing selection.
        If ControlInfo.LogTimeLimit > 0 Then
            Select Case ControlInfo.LogTimeLimit
                Case 60
                    cmbDay.SelectedIndex = 0

                Case 120
                    cmbDay.SelectedIndex = 1

                Case 180
                    cmbDay.SelectedIndex = 2

                Case 240
                    cmbDay.SelectedIndex = 3

                Case 300
                    cmbDay.SelectedIndex = 4

                Case 360
                    cmbDay.SelectedIndex = 5

                Case 420
                    cmbDay.SelectedIndex = 6

                Case 480
                    cmbDay.SelectedIndex = 7

                Case 540
                    cmbDay.SelectedIndex = 8

                Case 600
                    cmbDay.SelectedIndex = 9

                Case 660
                    cmbDay.SelectedIndex = 10

                Case 720
                    cmbDay.SelectedIndex = 11

            End Select

        End If

    End Sub

End Class
