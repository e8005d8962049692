Imports System.IO
Imports Xunit

' T1, the log-in sweeper: VelvoMexTimeOut.exe run as its README starts it (a separate process, resident, killed at the
' end), on databases made as 007 makes them (LoginTimeLimit 60, NoActionTimeOut 3 minutes) with Spare 2.
Public Class TimeOutTests

    ' A log-in as the web part's WkDBWrite writes it: times as '" & Format(date) & "'.
    Private Shared Sub Login(uid As String, loginAgo As Integer, actionAgo As Integer, checkOn As String)
        Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex6", "UserWorkTable", "UID, LoginTime, LastAction, CheckOn",
                                 "'" & uid & "', '" & Format(Now.AddMinutes(-loginAgo)) & "', '" & Format(Now.AddMinutes(-actionAgo)) & "', " & checkOn, "t1"))
    End Sub

    Private Shared Function Users() As List(Of String)
        Users = New List(Of String)
        Dim n = 0, i = 0
        Assert.True(DBOpen(cn2, "VelvoMex6", "t2") And RecordCountGet(cn2, cmd2, dr2, "VelvoMex6", "UserWorkTable", "", n, "t3"))
        Do While i < n
            Assert.True(RecordGet(cn2, cmd2, dr2, "VelvoMex6", "UserWorkTable", "", i, "t4"))
            Users.Add(dr2.GetString(0))
        Loop
        Assert.True(DBClose(cn2, "t5"))
    End Function

    <Fact>
    Sub RemovesCheckedLoginsPastTheirLimitPlusSpareAndKeepsTheRest()
        DataArea.DBPath = TestDb.Make()
        Assert.True(DBOpen(cn2, "VelvoMex6", "t6"))
        Login("fresh", 5, 1, "TRUE")            ' first and not due: the rows after it are still swept
        Login("idle", 5, 10, "TRUE")            ' no action for 10 > 3 + 2 minutes
        Login("grace", 5, 4, "TRUE")            ' 4 minutes: past NoActionTimeOut, within Spare
        Login("long", 70, 1, "TRUE")            ' logged in 70 > 60 + 2 minutes
        Login("unchecked", 100, 100, "FALSE")   ' CheckOn off: never removed
        Assert.True(DBClose(cn2, "t7"))
        Dim run = Path.Combine(DataArea.DBPath, "..", "VelvoMexTimeOut.exe")
        File.Copy(Path.Combine(AppContext.BaseDirectory, "../../../../002_VelvoMexTimeOut/src/bin/Debug/VelvoMexTimeOut.exe"), run)
        File.WriteAllText(run & ".config", "<configuration><appSettings><add key=""DBPath"" value=""" & DataArea.DBPath &
                          """ /><add key=""Spare"" value=""2"" /></appSettings></configuration>")
        Dim si As New ProcessStartInfo("mono", """" & run & """") With {.UseShellExecute = False}
        si.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p = Process.Start(si)
        Try
            Dim wait = Stopwatch.StartNew()
            Do While Users().Count > 3 AndAlso wait.ElapsedMilliseconds < 15000 AndAlso Not p.HasExited
                Threading.Thread.Sleep(300)
            Loop
            Assert.Equal({"fresh", "grace", "unchecked"}, Users())
            Assert.False(p.HasExited)
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

End Class
