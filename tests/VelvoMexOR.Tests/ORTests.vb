Imports System.IO
Imports Xunit

' O1, the offline switch: VelvoMexOR.exe run as a separate process (it ends with End), as 008's FormLoginControl
' starts it, on databases made as 007 makes them.
Public Class ORTests

    ' The switches as FormLoginControl leaves them, and the users logged in (rows as the web part's WkDBWrite writes them).
    Private Shared Function Start(mode As Boolean, login As Boolean, users As Integer) As Process
        ' Each start gets a fresh database set. The Booleans join the SQL as True and False text,
        ' which Access SQL accepts as literals.
        DataArea.DBPath = TestDb.Make()
        Assert.True(DBOpen(cn1, "VelvoMex1", "t1"))
        Call New OleDb.OleDbCommand("UPDATE ControlInfo SET ModeStatue = " & mode & ", LoginControl = " & login, cn1).ExecuteNonQuery()
        Assert.True(DBClose(cn1, "t2") And DBOpen(cn2, "VelvoMex6", "t3"))
        ' Rows u1 up to the given count with CheckOn TRUE stand for users still logged in.
        For i = 1 To users
            Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex6", "UserWorkTable", "UID, LoginTime, LastAction, CheckOn", "'u" & i & "', '" & Format(Now) & "', '" & Format(Now) & "', TRUE", "t4"))
        Next
        Assert.True(DBClose(cn2, "t5"))
        Dim run = Path.Combine(DataArea.DBPath, "..", "VelvoMexOR.exe")
        ' The program is copied next to the database folder and given its own config with the test
        ' set's path.
        File.Copy(Path.Combine(AppContext.BaseDirectory, "../../../../005_VelvoMexOR/src/bin/Debug/VelvoMexOR.exe"), run)
        File.WriteAllText(run & ".config", "<configuration><appSettings><add key=""DBPath"" value=""" & DataArea.DBPath &
                          """ /><add key=""Interval"" value=""1"" /></appSettings></configuration>")
        Dim si As New ProcessStartInfo("mono", """" & run & """") With {.UseShellExecute = False}
        si.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(si)
    End Function

    ' ControlInfo's switches (columns 33 ModeStatue, 32 LoginControl) as the program reads them.
    Private Shared Sub ReadControl()
        Dim n = 0
        Assert.True(DBOpen(cn1, "VelvoMex1", "t6") And RecordGet(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", "", n, "t7"))
        ' Only these two fields of the shared ControlInfo are overwritten. The indexes are
        ' zero-based column positions in the ControlInfo row.
        ControlInfo.ModeStatue = dr1.GetBoolean(33)
        ControlInfo.LoginControl = dr1.GetBoolean(32)
        Assert.True(DBClose(cn1, "t8"))
    End Sub

    <Fact>
    Sub GoesOfflineOnlyOnceNoUserIsLeft()
        Dim p = Start(True, True, 1)
        Try
            ' With one user logged in, the program is still running after 3.5 seconds and both
            ' switches are still on.
            Assert.False(p.WaitForExit(3500))
            ReadControl()
            Assert.True(ControlInfo.ModeStatue And ControlInfo.LoginControl)
            ' Emptying UserWorkTable removes the last user. The program must then end within 10
            ' seconds with both switches cleared.
            Assert.True(DBOpen(cn2, "VelvoMex6", "t8") And TableInit(cn2, cmd2, dr2, "VelvoMex6", "UserWorkTable", "t9") And DBClose(cn2, "t10"))
            Assert.True(p.WaitForExit(10000))
            ReadControl()
            Assert.False(ControlInfo.ModeStatue Or ControlInfo.LoginControl)
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' With either switch already off, the program ends without waiting for users and leaves both
    ''' values as they were set.
    ''' </summary>
    <Theory>
    <InlineData(False, True)>
    <InlineData(True, False)>
    Sub EitherSwitchOffEndsAtOnceWritingNothing(mode As Boolean, login As Boolean)
        ' There are no users here, so the ending cannot come from users leaving.
        Dim p = Start(mode, login, 0)
        Try
            Assert.True(p.WaitForExit(10000))
            ReadControl()
            Assert.Equal(mode, ControlInfo.ModeStatue)
            Assert.Equal(login, ControlInfo.LoginControl)
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

End Class
