' Runs as a single-instance background loop that wakes every configured interval, rereads the
' control record and, on the scheduled day and hour, runs the timer operation. Exclusive access to
' the VelvoMex7 file, taken by DummyOpen1 and released by DummyClose1, serves as a lock, so work
' goes ahead only while nothing else has that file open. Depending on the mode in the control
' record, a run either compacts the databases and calls CleanUpA, or marks logins as controlled
' and starts the helper program through ProcessFork. ProcessFork uses ProcessAliveCheck to find
' the helper by name before starting or killing it, and Main writes each mode change back to the
' control record through cn1.
Option Strict On
Option Explicit On 
Imports System.Configuration
Module VelvoMexClUp
    Sub Main()
        ' Settings come from the application configuration file. The process ends unless exactly
        ' one process carries its own name: the UBound of that list is 0 only when this instance
        ' runs alone.
        Dim objAppReader As New AppSettingsReader()
        '多重起動チェック
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) <> 0 Then
            End
            Exit Sub
        End If
        Dim chkflg As Boolean
        Dim tpdvn As String
        Dim Loggedin As Boolean
        Dim Savemode As Boolean
        Dim reti, interval As Integer
        '
        Title1 = "VelvoMexタイマオペレーション"
        ' Full path used to start the helper, while the bare Timer2Pro name is used to find it
        ' among running processes.
        tpdvn = My.Application.Info.DirectoryPath & "\" & Timer2Pro
        '
        DBPath = objAppReader.GetValue("DBPath", Type.GetType("System.String")).ToString()
        ' The setting is in minutes and is converted to milliseconds, then capped at 30 minutes: a
        ' setting of 45 gives 2,700,000, which becomes 1,800,000. A non-numeric setting makes
        ' Integer.Parse throw.
        interval = 60000 * Integer.Parse(objAppReader.GetValue("Interval", Type.GetType("System.String")).ToString())
        '無限ループ問題発生のため　最大30分に変更　（このプログラムは前へすすまなければならない）
        If interval > 1800000 Then
            interval = 1800000
        End If
        ' Flg marks the current scheduled hour as already handled; it is cleared whenever the day
        ' or hour stops matching, so the job runs once per window.
        Dim Flg As Boolean
        Flg = False
        Do
            CRead()
            With ControlInfo
                ' TimerOperationDay 0 means every day; otherwise it is compared with DayOfWeek +
                ' 1, so Sunday is 1 and Saturday 7. Example: on a Wednesday DayOfWeek is 3, so a
                ' setting of 4 or 0 proceeds.
                Select Case .TimerOperationDay
                    Case 0, CInt(Now.DayOfWeek) + 1
                        Select Case Now.Hour
                            Case .TimerOperationTime
                                If Flg Then
                                    Exit Select
                                End If
                                ' Up to TimerOperationRetry attempts, one minute apart; a setting
                                ' of 0 or less skips the attempts but still reaches the Savemode
                                ' step below.
                                For reti = 1 To .TimerOperationRetry
                                    chkflg = True
                                    'マネージャー起動時にタイマーが入っていても、一時削除ユーザーが同時に利用できるようにしておく
                                    '1分間隔でタイマー起動時刻からリトライ回数ループする
                                    If DummyOpen1() Then
                                        CRead()
                                        If ControlInfo.Reserve4 = False Then
                                            ' Mode and login state are captured only on the first
                                            ' attempt in the window, so the restore step below
                                            ' sees the state from before this run changed
                                            ' anything.
                                            If Flg = False Then
                                                Savemode = ControlInfo.ModeStatue
                                                Loggedin = ControlInfo.LoginControl
                                                Flg = True
                                            End If
                                            ' In this mode the run compacts, opens VelvoMex2, 3
                                            ' and 4 around CleanUpA, closes them in reverse order
                                            ' and compacts again.
                                            If ControlInfo.ModeStatue = False Then
                                                CompactDB("810")
                                                If DBOpen(cn22, "VelvoMex2", "563") = False Then
                                                    End
                                                    Exit Sub
                                                End If
                                                If DBOpen(cn3, "VelvoMex3", "564") = False Then
                                                    End
                                                    Exit Sub
                                                End If
                                                If DBOpen(cn4, "VelvoMex4", "565") = False Then
                                                    End
                                                    Exit Sub
                                                End If
                                                CleanUp1.CleanUpA("00000000", "Timer Operation")
                                                If DBClose(cn4, "567") = False Then
                                                    End
                                                    Exit Sub
                                                End If
                                                If DBClose(cn3, "568") = False Then
                                                    End
                                                    Exit Sub
                                                End If
                                                If DBClose(cn22, "569") = False Then
                                                    End
                                                    Exit Sub
                                                End If

                                                ' If the second compaction fails, Reserve4 is stored
                                                ' in the control record and the program ends; a
                                                ' later run that gets the lock then takes the
                                                ' Reserve4 branch below, clears the flag and ends
                                                ' without cleaning.
                                                If CompactDB("570") = False Then
                                                    If DBOpen(cn1, "VelvoMex1", "824") = False Then
                                                        End
                                                        Exit Sub
                                                    End If
                                                    ControlRead(ControlInfo)
                                                    ControlInfo.Reserve4 = True
                                                    ControlWrite(ControlInfo)
                                                    If DBClose(cn1, "825") = False Then
                                                        End
                                                        Exit Sub
                                                    End If
                                                    End
                                                    Exit Sub
                                                End If
                                                If ClupErr Then
                                                    End
                                                    Exit Sub
                                                End If
                                                ' After a successful clean-up the deleted-user
                                                ' arrays are reset, the lock is released and the
                                                ' retry loop is left without the one-minute wait.
                                                DelUserID = New String(1) {}
                                                DelUserName = New String(1) {}
                                                DummyClose1()
                                                chkflg = False
                                                Exit For
                                            Else
                                                ' In the other mode no clean-up runs here: logins
                                                ' are marked as controlled, the helper is started
                                                ' and the lock released. There is no Exit For, so
                                                ' later attempts reread the record and take the
                                                ' clean-up branch once ModeStatue reads False.
                                                If ControlInfo.LoginControl = False Then
                                                    ControlInfo.LoginControl = True
                                                    If DBOpen(cn1, "VelvoMex1", "552") = False Then
                                                        End
                                                        Exit Sub
                                                    End If
                                                    ControlWrite(ControlInfo)
                                                    If DBClose(cn1, "553") = False Then
                                                        End
                                                        Exit Sub
                                                    End If
                                                    ProcessFork(True, tpdvn, Timer2Pro)
                                                    DummyClose1()
                                                    chkflg = False
                                                End If
                                            End If
                                        Else
                                            ' Reserve4 set by an earlier failed compaction: clear
                                            ' it in the control record and end.
                                            Flg = True
                                            If DBOpen(cn1, "VelvoMex1", "826") = False Then
                                                End
                                                Exit Sub
                                            End If
                                            ControlRead(ControlInfo)
                                            ControlInfo.Reserve4 = False
                                            ControlWrite(ControlInfo)
                                            If DBClose(cn1, "827") = False Then
                                                End
                                                Exit Sub
                                            End If
                                            End
                                            Exit Sub
                                        End If
                                    End If
                                    ' chkflg still True means this attempt did not release the
                                    ' lock itself, including when DummyOpen1 failed; DummyClose1
                                    ' ignores the error from closing an unopened connection.
                                    If chkflg = True Then
                                        DummyClose1()
                                    End If
                                    System.Threading.Thread.Sleep(60000)
                                Next

                                ' If the mode was set when the window began, the helper is stopped
                                ' and the record goes back to ModeStatue True with logins
                                ' released, once the attempts are over, whether or not the
                                ' clean-up ran.
                                If Savemode Then
                                    'モードがSaveモードであればモードを戻してマネージャー利用可にする
                                    ProcessFork(False, tpdvn, Timer2Pro)
                                    If DBOpen(cn1, "VelvoMex1", "550") = False Then
                                        End
                                        Exit Sub
                                    End If
                                    ControlRead(ControlInfo)
                                    ControlInfo.LoginControl = False
                                    ControlInfo.ModeStatue = True
                                    ControlWrite(ControlInfo)
                                    If DBClose(cn1, "551") = False Then
                                        End
                                        Exit Sub
                                    End If
                                End If
                            ' Outside the scheduled hour, clearing Flg sets the job up to run in
                            ' the next window.
                            Case Else
                                Flg = False
                        End Select
                    Case Else
                        Flg = False
                        '
                End Select
            End With
            System.Threading.Thread.Sleep(interval)
        Loop
    End Sub
    ''' <summary>
    ''' Refreshes ControlInfo from VelvoMex1, opening and closing cn1 around the read; a failure
    ''' ends the program.
    ''' </summary>
    Private Sub CRead()
        If DBOpen(cn1, "VelvoMex1", "560") = False Then
            End
            Exit Sub
        End If
        ControlRead(ControlInfo)
        If DBClose(cn1, "560") = False Then
            End
            Exit Sub
        End If
    End Sub
    '
    Dim cn10 As New ADODB.Connection
    ''' <summary>
    ''' Every call reuses the module-level cn10. Opening VelvoMex7 in exclusive share mode succeeds
    ''' only when no other connection has the file open, and it keeps others out until DummyClose1;
    ''' any open error reads as False, meaning the lock is not held.
    ''' </summary>
    Function DummyOpen1() As Boolean
        'Microsoft Jet OLE DB Provider
        cn10.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
            "Data Source=" & DBPath & "\" & "VelvoMex7." & Ext
        cn10.Mode = ADODB.ConnectModeEnum.adModeShareExclusive
        Try
            cn10.Open()
            DummyOpen1 = True
        Catch ex As Exception
            DummyOpen1 = False
        End Try
    End Function
    ''' <summary>
    ''' Closes cn10 and ignores any error, such as when it was never opened.
    ''' </summary>
    Sub DummyClose1()
        Try
            cn10.Close()
        Catch ex As Exception
        End Try
    End Sub
    'プロセス起動確認
    Function ProcessAliveCheck(ByRef myName As String, ByVal ExeLength As Integer, ByRef ProcessID As Integer) As Boolean
        Dim ProcessList() As Process
        Dim pc As Process
        ProcessList = System.Diagnostics.Process.GetProcesses
        ' Scans all running processes; ProcessID is written only on a match, so on False it keeps
        ' the caller's value.
        ProcessAliveCheck = False
        For Each pc In ProcessList
            ' Process names carry no ".exe", so the last four characters are dropped:
            ' "VelvoMexOR.exe" (14) becomes "VelvoMexOR" (10). The comparison is
            ' case-sensitive, the first match wins, and a length under 4 makes Mid throw.
            Try
            If pc.ProcessName = Mid(myName, 1, ExeLength - 4) Then
                ProcessID = pc.Id
                ProcessAliveCheck = True
                Exit For
            End If
            Catch ex As InvalidOperationException
                ' The process ended after GetProcesses listed it (Mono then has no name for it).
            End Try
        Next
    End Function
    'ExeNameランナウェイ
    Public Sub ProcessFork(ByVal Fork As Boolean, ByVal Dvn As String, ByVal ExeName As String)
        Dim WkPcs1, WkPcs2 As Process
        Dim RetCode As Integer
        Dim Pid As Integer

        ' Fork True asks for the helper to be running, False for it to be stopped. When the
        ' current state already matches, e.g. Fork True and a live process found, nothing is done.
        ' Otherwise Dvn is started, or the process whose Id this check just returned is killed.
        If Fork = ProcessAliveCheck(ExeName, ExeName.Length, Pid) Then
            Exit Sub
        End If
        If Fork Then
            WkPcs1 = Process.Start(Dvn)
        Else
            Try
                WkPcs2 = Process.GetProcessById(Pid)
                ' Errors from the lookup or the kill are ignored, for instance when the process
                ' has already exited.
                WkPcs2.Kill()
            Catch ex As Exception
            End Try
        End If
        '1秒待ち
        For RetCode = 1 To 10
            ' Polls up to 10 times at 100 ms, about one second, for the state to match, then
            ' returns either way without reporting the outcome.
            If Fork = ProcessAliveCheck(ExeName, ExeName.Length, Pid) Then
                Exit Sub
            End If
            System.Threading.Thread.Sleep(100)
        Next
        Exit Sub
    End Sub
End Module
