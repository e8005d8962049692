Imports System.IO
Imports Xunit

' The start (Sub Main's checks), the log-in on FormLogin and FormMenu, on databases 007 made.
Public Class StartTests

    ''' <summary>
    ''' Each Menu opens FormMenu already logged in as the admin. A second Menu is needed because the
    ''' first exit disposes its form.
    ''' </summary>
    <Fact>
    Sub AdminLogsInAndTheMenuOpensAndCloses()
        Using m As New Menu()
            Assert.Equal("000000", AdminInfo.UID)
            Assert.True(m.Form.Visible)
            Assert.Equal(3000, MaxUserCount)        ' the evaluation values 007 stores, read with FormRegister's table
            ' Both exits, the end button here and the menu item below, must dispose the form
            ' rather than just hide it.
            m.Form.ButtonEnd.PerformClick()
            Assert.True(m.Form.IsDisposed)
        End Using
        Using m As New Menu()
            m.Form.終了XToolStripMenuItem.PerformClick()
            Assert.True(m.Form.IsDisposed)
        End Using
    End Sub

    ' The refusals of FormLogin: unknown user, wrong password, not an admin; and the password shown after the answer.
    <Fact>
    Sub LoginRefusesAndShowsThePasswordAfterTheAnswer()
        ' There is no Menu here: a fresh database set, StartCheck passed by hand so that FormLogin
        ' exists, then a user with Kind True stored directly for the not-an-admin refusal.
        NewDb()
        Assert.True(Global.VelvoMexMng.VelvoMexMng.StartCheck())
        UserWkClear(UserInfo)
        UserInfo.UID = "u01"
        UserInfo.PWD = "pw1"
        UserInfo.Name = "User"
        UserInfo.Kind = True
        UserInfo.SCode = "0000"
        ' Question 2 and Answer ans are what the recovery steps below match against cmbQ index 2
        ' and TextA.
        UserInfo.Question = 2
        UserInfo.Answer = "ans"
        Dim f = "", v = ""
        SQLCreate.UserInfoFields(f)
        SQLCreate.UserinfoValues(v)
        ' And, not AndAlso: all three calls run even if one fails, so DBClose still runs before
        ' the assert.
        Assert.True(DBOpen(cn2, "VelvoMex2", "t") And RecordInsert(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", f, v, "t") And DBClose(cn2, "t"))
        Try
            ' An unknown UID and a wrong password give the same Msg1. A valid non-admin gets Msg3
            ' instead.
            Assert.Equal({Msg1}, Login("nobody", "x", "OK"))
            Assert.Equal({Msg1}, Login("000000", "wrong", "OK"))
            Assert.Equal({Msg3}, Login("u01", "pw1", "OK"))
            Assert.False(LoginCheck)
            Dim l = Forms.FormLogin
            Assert.True(l.Visible)
            l.TextID.Text = "u01"
            l.cmbQ.SelectedIndex = 2
            l.TextA.Text = "wrong"
            Using a As New MsgBoxAnswer("OK")
                l.ButtonEnter.PerformClick()
                Assert.Equal({Msg2}, a.Shown)
            End Using
            ' A wrong answer shows Msg2 and keeps the password hidden.
            Assert.False(l.LabelPwd.Visible)
            l.TextA.Text = "ans"
            ' No MsgBoxAnswer is needed: the right answer opens no box and only shows the stored
            ' password in LabelPwd.
            l.ButtonEnter.PerformClick()
            Assert.True(l.LabelPwd.Visible)
            Assert.Equal("pw1", l.LabelPwd.Text)
        Finally
            ' This runs even when an assert fails, so later tests do not meet this FormLogin.
            Forms.FormLogin.Dispose()
            Global.VelvoMexMng.VelvoMexMng.DummyClose()
        End Try
    End Sub

    ' StartCheck's refusals: not initialised (Msg80), registration broken (Msg82), evaluation use exceeded (Msg81).
    <Fact>
    Sub StartRefusesUninitialisedBrokenOrUsedUp()
        NewDb()
        ' TableInit on ControlInfo takes the control table back to its state before
        ' initialisation, which StartCheck refuses with Msg80.
        Assert.True(DBOpen(cn2, "VelvoMex1", "t") And TableInit(cn2, cmd2, dr2, "VelvoMex1", "ControlInfo", "t") And DBClose(cn2, "t"))
        Using a As New MsgBoxAnswer("OK")
            Assert.False(Global.VelvoMexMng.VelvoMexMng.StartCheck())
            Assert.Equal({Msg80}, a.Shown)
        End Using

        NewDb()
        ' The control row is read from the new set, one license field is changed and saved back,
        ' so the stored registration no longer checks out.
        ControlInfoReadAgain(ControlInfo)
        ControlInfo.LisenseInfo3 = "7284"
        SaveControl()
        Using a As New MsgBoxAnswer("OK")
            Assert.False(Global.VelvoMexMng.VelvoMexMng.StartCheck())
            Assert.Equal({Msg82}, a.Shown)
        End Using
        Global.VelvoMexMng.VelvoMexMng.DummyClose()

        NewDb()
        Assert.True(DBOpen(cn3, "VelvoMex3", "t"))
        ' 200 distinct DataInfo rows are enough to exceed the evaluation use on this set.
        For i = 1 To 200
            Assert.True(RecordInsert(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", "Subject", "'s" & i & "'", "t"))
        Next
        Assert.True(DBClose(cn3, "t"))
        ' Msg81 is a question. No refuses the start and keeps the 200 rows; Yes lets the start go
        ' on and empties DataInfo.
        Using a As New MsgBoxAnswer("No")
            Assert.False(Global.VelvoMexMng.VelvoMexMng.StartCheck())
            Assert.Equal({Msg81}, a.Shown)
        End Using
        Global.VelvoMexMng.VelvoMexMng.DummyClose()
        Assert.Equal(200, Rows("VelvoMex3", "DataInfo"))
        Using a As New MsgBoxAnswer("Yes")
            Assert.True(Global.VelvoMexMng.VelvoMexMng.StartCheck())
            Assert.Equal({Msg81}, a.Shown)
        End Using
        Global.VelvoMexMng.VelvoMexMng.DummyClose()
        Assert.Equal(0, Rows("VelvoMex3", "DataInfo"))
    End Sub

    ' The README's start: VelvoMexMng.exe run as a process waits at FormLogin holding VelvoMex7; another manager on the
    ' same databases is refused with Msg1000.
    <Fact>
    Sub TheStartedProgramHoldsTheDatabasesAgainstAnotherManager()
        Dim db = NewDb()
        ' The built program is copied next to the database folder with its own config. The build's
        ' .config files are skipped, so only the one written below is read.
        Dim run = Path.Combine(db, "..", "VelvoMexMng.exe")
        For Each f In Directory.GetFiles(Path.Combine(AppContext.BaseDirectory, "../../../../008_VelvoMexMng/src/bin/Debug"))
            If Not f.EndsWith(".config") Then File.Copy(f, Path.Combine(db, "..", Path.GetFileName(f)))
        Next
        File.WriteAllText(run & ".config", "<configuration><appSettings><add key=""DBPath"" value=""" & db &
                          """ /><add key=""CSVPath"" value=""" & CSVPath & """ /><add key=""CodeLine"" value=""#CODE"" /></appSettings></configuration>")
        ' The program starts through mono without the shell. MONO_IOMAP=all lets Mono match paths
        ' regardless of case and slash direction.
        Dim si As New ProcessStartInfo("mono", """" & run & """") With {.UseShellExecute = False}
        si.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p = Process.Start(si)
        Try
            ' Still running after 4 seconds means it waits at FormLogin, and only then must this
            ' process's StartCheck meet Msg1000.
            Assert.False(p.WaitForExit(4000))
            Using a As New MsgBoxAnswer("OK")
                Assert.False(Global.VelvoMexMng.VelvoMexMng.StartCheck())
                Assert.Equal({Msg1000}, a.Shown)
            End Using
        Finally
            ' The program does not end by itself at FormLogin, so it is killed here.
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

End Class
