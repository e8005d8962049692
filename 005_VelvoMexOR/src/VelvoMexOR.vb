' Runs as a single instance that watches the online user count and ends when control is off or no
' users remain. It reads a database path and a poll interval from the app config. Each loop pass
' reads the control record and ends if either flag is off. It then counts rows in UserWorkTable.
' When that count is zero, it clears both flags, writes them back and ends; otherwise it sleeps
' and repeats. Any failed database open, read or close ends the process at once.
Imports System.Configuration
Imports System.Threading

Module VelvoMexOR
    <STAThread()>
    Sub main()
        '啟動後要執行的工作
        Dim AS1 As New AppSettingsReader()
        Dim aryProc() As Process = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        ' UBound is 0 only when this process is the sole one with its name, so a second copy ends
        ' itself.
        If UBound(aryProc) <> 0 Then
            End
        End If
        Title1 = "VelvoMexOR"
        DBPath = AS1.GetValue("DBPath", GetType(System.String)).ToString
        ' Interval is given in seconds and turned into milliseconds, so 45 gives 45000, which the
        ' cap below cuts to 30000.
        Dim INT101 As Integer = 1000 * Integer.Parse(AS1.GetValue("Interval", GetType(System.String)).ToString)
        If INT101 > 30000 Then
            INT101 = 30000
        End If
        Do
            If DBOpen(cn1, "VelvoMex1", "554") = False Then
                End
            End If
            ControlRead(ControlInfo)
            If DBClose(cn1, "555") = False Then
                End
            End If
            '判斷資料庫軟體是否可正常執行
            If ControlInfo.ModeStatue = False Then
                End
            Else
                '資料庫軟體可以正常執行
                '判斷是否可執行連線控制 TRUE 可使用連線控制 FALSE 不可使用連線控制
                If ControlInfo.LoginControl = False Then
                    End
                Else
                    '執行連線控制計算
                    '檢查線上人數UserWorkTable資料表
                    Dim INT102 As Integer
                    If DBOpen(cn1, "VelvoMex6", "556") = False Then
                        End
                    Else
                        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex6", "UserWorkTable", "", INT102, "557") = False Then
                            End
                        Else
                            If DBClose(cn1, "557") = False Then
                                End
                            Else
                                ' The flags are cleared and saved before ending, so the next read
                                ' of the control record sees both as off.
                                If INT102 < 1 Then
                                    ControlInfo.ModeStatue = False
                                    ControlInfo.LoginControl = False
                                    If DBOpen(cn1, "VelvoMex1", "558") = False Then
                                        End
                                    Else
                                        ControlWrite(ControlInfo)
                                        If DBClose(cn1, "559") = False Then
                                            End
                                        End If
                                    End If
                                    End
                                Else
                                    Thread.Sleep(INT101)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Loop
    End Sub
End Module
