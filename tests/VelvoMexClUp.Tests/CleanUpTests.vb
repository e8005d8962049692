Imports System.IO
Imports Xunit
Imports VelvoMexClUp.Tests.DataArea

' VelvoMexClUp.exe runs as its own process (it is resident and ends by End) on databases made as 007 makes
' them, with ControlInfo's timer set to this hour; the results are read back from the databases and folders.
Public Class CleanUpTests

    Private Shared Bin As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../006_VelvoMexClUp/src/bin/Debug"))

    Private Shared Sub Sql(db As String, table As String, fields As String, values As String)
        Assert.True(DBOpen(cn1, db, "T1") AndAlso RecordInsert(cn1, cmd1, dr1, db, table, fields, values, "T2") AndAlso DBClose(cn1, "T3"))
    End Sub

    Private Shared Function Count(db As String, table As String, where As String) As Integer
        Assert.True(DBOpen(cn1, db, "T4") AndAlso RecordCountGet(cn1, cmd1, dr1, db, table, where, Count, "T5") AndAlso DBClose(cn1, "T6"))
    End Function

    ' ControlInfo's state: 1 when ModeStatue/LoginControl are as given (and Reserve4 is off).
    Private Shared Function Mode(online As Boolean, login As Boolean) As Integer
        Return Count("VelvoMex1", "ControlInfo", "ModeStatue = " & online & " AND LoginControl = " & login & " AND Reserve4 = FALSE")
    End Function

    Private Shared Sub User(uid As String, closed As Boolean)
        Dim f = "", v = ""
        UserInfo = Nothing
        UserInfo.EntryDate = Now : UserInfo.Closedate = Now : UserInfo.UID = uid : UserInfo.Name = uid : UserInfo.SCode = "0000"
        UserInfo.CloseMark = closed
        UserInfoFields(f) : UserinfoValues(v)
        Sql("VelvoMex2", "UserInfo", f, v)
    End Sub

    Private Shared Sub Notice(no As Integer, uid As String, sread As Date, eread As Date, infinite As Boolean, deleted As Boolean)
        Sql("VelvoMex3", "DataInfo", "DataNo, Subject, UID, Name, SenderName, SendingDate, Message, SRead, ERead, WarnningDate, ResPonseFlag, AttachCount, RAtachCount, DelMark, InfiniteRead, ReReadK, NonSave, MailRequest, MailNotice",
            no & ", 'S" & no & "', '" & uid & "', '" & uid & "', '" & uid & "', '" & Format(sread) & "', 'm', '" & Format(sread) & "', '" & Format(eread) & "', '" & Format(eread) & "', 0, 1, 1, " & deleted & ", " & infinite & ", 'k', FALSE, FALSE, FALSE")
    End Sub

    ' A notice with one file of each kind: sent and received attachments, an addressee and a reply with a file.
    Private Shared Sub Files(no As Integer)
        Sql("VelvoMex3", "SAttachFile", "DataNo, FName", no & ", 'a.txt'")
        Sql("VelvoMex3", "RAttachFile", "DataNo, FName", no & ", 'b.txt'")
        Sql("VelvoMex4", "AddresseeInfo", "DataNo, UID, SCode, ReadMark, FirstReadDate, LastReadDate, MailRequest_Reserve", no & ", 'u1', '0000', FALSE, '" & Format(Now) & "', '" & Format(Now) & "', FALSE")
        Sql("VelvoMex4", "ResponseInfo", "ResponseNo, DataNo, UID, Name, ResponseDate, ResponseMessage, ResponseAttachCount, MailRequest_Reserve, ConfirmFlag_Reserve", no * 10 & ", " & no & ", 'u1', 'u1', '" & Format(Now) & "', 'r', 1, FALSE, FALSE")
        Sql("VelvoMex4", "ResponseAttachFile", "ResponseNo, FName", no * 10 & ", 'c.txt'")
        For Each d In {"SAttachSave/" & no, "RAttachSave/" & no, "ResAttachFile/" & no * 10}
            Directory.CreateDirectory(Path.Combine(DBPath, d))
            File.WriteAllText(Path.Combine(DBPath, d, "f.txt"), "x")
        Next
    End Sub

    ' Databases as 007 makes them, holding the cases of the job, and a copy of the program whose settings point at them.
    Private Shared Function Prepare() As String
        DBPath = TestDb.Make()
        Assert.True(DBOpen(cn1, "VelvoMex1", "T9") AndAlso RecordUpdate(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", "TRUE",
            "TimerOperationDay = 0, TimerOperationTime = " & Now.Hour & ", TimerOperationRetry = 2, TimeLimit = 30, LogTimeLimit = 30, " &
            "LogTimerDelete = TRUE, LogTimerDelDataDelete = TRUE, ModeStatue = TRUE, LoginControl = FALSE", "", "T10") AndAlso DBClose(cn1, "T11"))
        User("u1", False) : User("u2", True) : User("u3", True)
        Notice(1, "u1", Now.AddDays(-60), Now.AddDays(-60), True, True)     ' deleted and past the period
        Notice(2, "u1", Now.AddDays(-60), Now.AddDays(-40), False, False)   ' past its end date
        Notice(3, "u1", Now.AddDays(-1), Now.AddDays(30), False, False)     ' live
        Notice(4, "u2", Now.AddDays(-1), Now.AddDays(-1), True, False)      ' unlimited, of a closed user
        Files(1) : Files(3)
        Directory.CreateDirectory(Path.Combine(DBPath, "SAttachSave/99"))   ' no row names it
        Sql("VelvoMex5", "LogFile", "LogDate, LogCode, UID, Name", "'" & Format(Now.AddDays(-100)) & "', 'old', '000000', 'a'")
        Sql("VelvoMex5", "LogFile", "LogDate, LogCode, UID, Name", "'" & Format(Now.AddDays(-1)) & "', 'new', '000000', 'a'")
        Dim exe = Path.Combine(Path.GetDirectoryName(DBPath), "bin")
        Directory.CreateDirectory(exe)
        For Each f In Directory.GetFiles(Bin)
            File.Copy(f, Path.Combine(exe, Path.GetFileName(f)))
        Next
        File.WriteAllText(Path.Combine(exe, "VelvoMexClUp.exe.config"), "<configuration><appSettings><add key=""DBPath"" value=""" & DBPath & """/><add key=""Interval"" value=""1""/><add key=""DelUserData"" value=""Y""/></appSettings></configuration>")
        File.WriteAllText(Path.Combine(exe, "VelvoMexOR.exe.config"), "<configuration><appSettings><add key=""DBPath"" value=""" & DBPath & """/><add key=""Interval"" value=""1""/></appSettings></configuration>")
        Return exe
    End Function

    ' The README's start command.
    Private Shared Function Start(exe As String) As Process
        Dim p As New ProcessStartInfo("mono", "VelvoMexClUp.exe") With {.WorkingDirectory = exe, .UseShellExecute = False}
        p.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(p)
    End Function

    <Fact>
    Sub RunAtTheSetHour()
        Dim p = Start(Prepare())
        Try
            ' Online: it asks for offline and starts the watcher, which takes the system offline (no user is in);
            ' a minute later it cleans up and sets the system back online.
            Dim sawRequest = False
            For i = 1 To 240
                Threading.Thread.Sleep(1000)
                sawRequest = sawRequest OrElse Mode(True, False) = 0
                If sawRequest AndAlso Mode(True, False) = 1 Then Exit For
            Next
            Assert.True(sawRequest)
            Assert.Equal(1, Mode(True, False))
        Finally
            p.Kill()
        End Try
        Assert.Equal(0, Count("VelvoMex3", "DataInfo", "DataNo IN (1, 2)"))
        Assert.Equal(0, Count("VelvoMex3", "SAttachFile", "DataNo = 1") + Count("VelvoMex3", "RAttachFile", "DataNo = 1"))
        Assert.Equal(0, Count("VelvoMex4", "AddresseeInfo", "DataNo = 1") + Count("VelvoMex4", "ResponseInfo", "DataNo = 1") + Count("VelvoMex4", "ResponseAttachFile", "ResponseNo = 10"))
        Assert.False(Directory.Exists(Path.Combine(DBPath, "SAttachSave/1")) OrElse Directory.Exists(Path.Combine(DBPath, "RAttachSave/1")) OrElse Directory.Exists(Path.Combine(DBPath, "ResAttachFile/10")))
        Assert.False(Directory.Exists(Path.Combine(DBPath, "SAttachSave/99")))
        ' The live notice keeps its rows and files; the closed user's unlimited notice gets an end date.
        Assert.Equal(2, Count("VelvoMex3", "DataInfo", "DataNo = 3") + Count("VelvoMex3", "SAttachFile", "DataNo = 3"))
        Assert.Equal(1, Count("VelvoMex4", "ResponseAttachFile", "ResponseNo = 30"))
        Assert.True(Directory.Exists(Path.Combine(DBPath, "SAttachSave/3")) AndAlso Directory.Exists(Path.Combine(DBPath, "ResAttachFile/30")))
        Assert.Equal(1, Count("VelvoMex3", "DataInfo", "DataNo = 4 AND InfiniteRead = FALSE AND ERead = #" & Format(Now.AddDays(-1).Date.AddDays(29)) & "#"))
        ' The closed user without data goes; the one with data and the open one stay.
        Assert.Equal(0, Count("VelvoMex2", "UserInfo", "UID = 'u3'"))
        Assert.Equal(2, Count("VelvoMex2", "UserInfo", "UID IN ('u1', 'u2')"))
        ' Logs: the old row is purged, the new one stays, and the deletions are logged.
        Assert.Equal(0, Count("VelvoMex5", "LogFile", "LogCode = 'old'"))
        Assert.Equal(1, Count("VelvoMex5", "LogFile", "LogCode = 'new'"))
        Assert.Equal(2, Count("VelvoMex5", "LogFile", "LogCode = '5100'"))
        Assert.Equal(1, Count("VelvoMex5", "LogFile", "LogCode = '5110' AND LogData1 = 'u3'"))
        ' Compacted in place: the eight files and no other.
        Assert.Equal(8, Directory.GetFiles(DBPath).Length)
    End Sub

    <Fact>
    Sub LockRefusesASecondRun()
        ' Another run holds VelvoMex7 exclusively: this one does nothing while it does.
        Dim exe = Prepare()
        Dim lockDb As New ADODB.Connection With {.Mode = ADODB.ConnectModeEnum.adModeShareExclusive}
        lockDb.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBPath & "/VelvoMex7.icl")
        Dim p = Start(exe)
        Try
            Threading.Thread.Sleep(8000)
            Assert.Equal(1, Mode(True, False))
            Assert.Equal(1, Count("VelvoMex3", "DataInfo", "DataNo = 1"))
        Finally
            p.Kill()
            lockDb.Close()
        End Try
    End Sub
End Class
