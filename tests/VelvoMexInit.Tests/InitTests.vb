Imports System.IO
Imports Xunit
Imports VelvoMexInit
Imports VelvoMexInit.DataArea
Imports VelvoMexInit.DBFunction

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives FormVelvoMexInit as My.Application starts it (Show runs Load, which reads DBPath from App.config).
Public Class InitTests

    ''' <summary>
    ''' Root is a fixed folder that matches the DBPath in App.config, and NewMachine deletes it
    ''' recursively. The tests therefore cannot run side by side, which is why the assembly turns
    ''' test parallelization off.
    ''' </summary>
    Private Const Root As String = "/tmp/VelvoMexInit.Tests"   ' App.config: DBPath = Root/VelvoMexDb
    Private Const Db As String = Root & "/VelvoMexDb"

    ''' <summary>
    ''' Show runs Load inside the MsgBoxAnswer scope, so the timer answers each box Load opens from
    ''' the queued answers. A box that finds the queue empty is recorded with the "unexpected"
    ''' prefix and fails the test here, before the timer is disposed. The form comes back through
    ''' the function's own return variable.
    ''' </summary>
    Private Shared Function Start(ParamArray answers() As Object) As FormVelvoMexInit
        Start = New FormVelvoMexInit
        Using a As New MsgBoxAnswer(answers)
            Start.Show()
            Assert.Empty(a.Shown.Where(Function(s) s.StartsWith("unexpected")))
        End Using
    End Function

    ' I1 on a new machine: a fresh Root with its eight databases, as the form's folder dialog makes it.
    Private Shared Function NewMachine() As FormVelvoMexInit
        ' Any earlier run's folder is removed so the form finds no databases; the first modal
        ' form, the folder browser, is then answered with Root.
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
        Directory.CreateDirectory(Root)
        Return Start(MsgBoxAnswer.Folder(Root))
    End Function

    ''' <summary>
    ''' The count comes back in the function's own return variable, which is passed to
    ''' RecordCountGet as its count argument; the empty condition counts every row. It uses cn2,
    ''' cmd2 and dr2, the shared globals the other checks in this class also use.
    ''' </summary>
    Private Shared Function Rows(db As String, table As String) As Integer
        Assert.True(DBOpen(cn2, db, "t1"))
        Assert.True(RecordCountGet(cn2, cmd2, dr2, db, table, "", Rows, "t2"))
        Assert.True(DBClose(cn2, "t3"))
    End Function

    <Fact>
    Sub NewMachineMakesTheDatabasesInTheChosenFolder()
        Using f = NewMachine()
            For n = 1 To 8
                Assert.True(File.Exists(Db & "/VelvoMex" & n & ".icl"), "VelvoMex" & n)
            Next
            For Each d In {"CSV", "RAttachSave", "ResAttachFile", "SAttachSave", "SaveTemp"}
                Assert.True(Directory.Exists(Db & "/" & d), d)
            Next
            ' ControlInfo has no row until ButtonInit is run.
            Assert.Equal(0, Rows("VelvoMex1", "ControlInfo"))
            Assert.True(f.ButtonInit.Enabled)
            Assert.False(f.ButtonReg.Enabled)
        End Using
    End Sub

    <Fact>
    Sub InitAnsweredNoLeavesAllAndYesWritesTheStart()
        Using f = NewMachine()
            ' The stray file records whether initialisation cleared the CSV folder: answering No
            ' must leave it, answering Yes must remove it.
            File.WriteAllText(Db & "/CSV/old.csv", "x")
            Using a As New MsgBoxAnswer("No")
                f.ButtonInit.PerformClick()
                ' Only MsgA appears, so answering No ends the click without any further box.
                Assert.Equal({MsgA}, a.Shown)
            End Using
            Assert.True(File.Exists(Db & "/CSV/old.csv"))
            Assert.Equal(0, Rows("VelvoMex1", "ControlInfo"))
            Assert.Equal(0, Rows("VelvoMex2", "UserInfo"))
            Assert.True(f.ButtonInit.Enabled)

            ' Yes confirms MsgA, and OK acknowledges MsgB, the box that follows.
            Using a As New MsgBoxAnswer("Yes", "OK")
                f.ButtonInit.PerformClick()
                Assert.Equal({MsgA, MsgB}, a.Shown)
            End Using
            Assert.False(f.ButtonInit.Enabled)
            Assert.True(f.ButtonReg.Enabled)
        End Using
        ' These checks run after the form has been disposed.
        Assert.False(File.Exists(Db & "/CSV/old.csv"))
        For Each d In {"CSV", "RAttachSave", "ResAttachFile", "SAttachSave", "SaveTemp"}
            Assert.True(Directory.Exists(Db & "/" & d), d)
        Next
        ' Exactly eight files are expected, so a compact that left a copy beside the originals
        ' would fail here.
        Assert.Equal(8, Directory.GetFiles(Db).Length)   ' compacted in place: no copy left beside them
        Assert.Equal(2, Rows("VelvoMex2", "IndSectionInfo"))
        Assert.Equal(1, Rows("VelvoMex2", "UserInfo"))
        For Each t In {"VelvoMex2 SectionInfo", "VelvoMex2 ArcInfo", "VelvoMex3 DataInfo", "VelvoMex4 AddresseeInfo", "VelvoMex5 LogFile", "VelvoMex6 UserWorkTable", "VelvoMex8 MailQueue"}
            Assert.Equal(0, Rows(t.Split(" "c)(0), t.Split(" "c)(1)))
        Next

        ' The next start finds the settings row: evaluation mode, read back by ControlRead.
        ControlInfo = Nothing
        ' No answers are queued: the settings row now exists, so any box Load showed would count
        ' as unexpected.
        Using f = Start()
            Assert.False(f.ButtonInit.Enabled)
            Assert.True(f.ButtonReg.Enabled)
        End Using
        ' ControlInfo was cleared before Start, so these values are the ones Load read back.
        Assert.True(ControlInfo.EvalVersion)
        Assert.Equal(0, ControlInfo.EvalCount)
        Assert.Equal("Eval", ControlInfo.RegName)
        Assert.Equal(180, ControlInfo.TimeLimit)
        Assert.True(DBOpen(cn2, "VelvoMex2", "t4"))
        Dim n = 0
        ' n is reset to 0 before each RecordGet so the lookup reads its first matching row. The
        ' ordinals 3 and 5 rely on UserInfo's column order.
        Assert.True(RecordGet(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", "UID = '000000' AND PWD = 'VelvoMex' AND SCode = '0000'", n, "t5"))
        Assert.Equal("InitialAdmin", dr2.GetString(3))
        Assert.False(dr2.GetBoolean(5))
        n = 0
        Assert.True(RecordGet(cn2, cmd2, dr2, "VelvoMex2", "IndSectionInfo", "SCode = 'X000'", n, "t6"))
        Assert.Equal("Other1", dr2.GetString(2))
        Assert.True(DBClose(cn2, "t7"))
    End Sub

    <Fact>
    Sub RegisterRefusesAWrongKeyAndOneOfTheWrongLength()
        Using f = NewMachine()
            Using a As New MsgBoxAnswer("Yes", "OK")
                f.ButtonInit.PerformClick()
            End Using
            Dim M1 = "M1 パスワードが違います。"
            ' The register form is answered three times. The 12-digit key and the 11-digit key
            ' each bring up the M1 box, which is answered with OK; the third time the cancel
            ' button is clicked. Shown records the register form's caption each time because it is
            ' not a MsgBox.
            Using a As New MsgBoxAnswer(Key("123412341234"), "OK", Key("12341234123"), "OK", "キャンセル")
                f.ButtonReg.PerformClick()
                Assert.Equal({"VelvoMex登録", M1, "VelvoMex登録", M1, "VelvoMex登録"}, a.Shown)
            End Using
        End Using
        ControlInfo = Nothing
        ' The restart shows no box, and the mode is still evaluation, so neither key was accepted.
        Start().Dispose()
        Assert.True(ControlInfo.EvalVersion)
        Assert.Equal("Eval", ControlInfo.RegName)
    End Sub

    ' Fills FormRegister (100 users) and clicks 登録.
    Private Shared Function Key(pwd As String) As Action(Of Windows.Forms.Form)
        ' MsgBoxAnswer applies this to the modal form on top. Click posts the button press, so the
        ' box it opens is answered on a later tick.
        Return Sub(r)
                   Dim reg = CType(r, FormRegister)
                   reg.txtRegName.Text = "Tester"
                   reg.cmbLicense.SelectedIndex = 0
                   reg.txtPWD.Text = pwd
                   MsgBoxAnswer.Click(r, "登録")
               End Sub
    End Function
End Class
