Imports System.IO
Imports Xunit

' FormMenu's data tab after log-in, on databases 007 made and notices stored as the web part
' stores them. The jobs that end the program (End) or start VelvoMexOR.exe from its folder run in a process of their
' own (Child below), and are checked from the databases and files they leave.
Public Class DataTests

    ' Users as FormUserEntry stores them: u01 sends, u02 receives (DAddr, column 11, is the mail address); mail notice on;
    ' offline (ModeStatue False), as the guarded jobs need.
    Private Shared Sub Users()
        ' f gets the UserInfo field list once, for both inserts. v is rebuilt for each user from
        ' the global UserInfo work record.
        Dim f = "", v = ""
        SQLCreate.UserInfoFields(f)
        ' All inserts go through the shared cn2 connection. Each asserts success, and the
        ' connection is closed before the control settings are written.
        Assert.True(DBOpen(cn2, "VelvoMex2", "t1"))
        For Each u In {"u01", "u02"}
            ' Clearing the global work record first keeps the previous user's fields out of u02's
            ' row.
            UserWkClear(UserInfo)
            UserInfo.EntryDate = Now
            UserInfo.UID = u
            UserInfo.PWD = "pw"
            UserInfo.Name = "Name " & u
            UserInfo.Kind = True
            UserInfo.SCode = "0000"
            UserInfo.DAddr = u & "@example.com"
            v = ""
            SQLCreate.UserinfoValues(v)
            Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", f, v, "t2"))
        Next
        Assert.True(DBClose(cn2, "t3"))
        ' The stored control settings are reloaded before four of them change, so SaveControl
        ' writes back the stored row with only these changes. ModeStatue False is the offline
        ' state the guarded jobs require.
        ControlInfoReadAgain(ControlInfo)
        ControlInfo.MailNotice = True
        ControlInfo.SMTPServer = "127.0.0.1"
        ControlInfo.SenderAddr = "admin@example.com"
        ControlInfo.ModeStatue = False
        SaveControl()
    End Sub

    ' A notice from u01 to u02 as the web part stores it (MP.master DataInfoWrite, AttachFileWrite, AddresseeInfoWrite;
    ' files in SAttachSave\DataNo and RAttachSave\DataNo), with u02's reply and its file (ResponseInfoPutNoOpen,
    ' ResponseAttachFilePutNoOpen; ResAttachFile\ResponseNo). Returns {DataNo, ResponseNo}.
    Private Shared Function Notice(subject As String, sread As Date, eread As Date, Optional del As Boolean = False,
                                   Optional infinite As Boolean = False) As Integer()
        ' RecordGet fills n with the matched row count. no and res are the generated DataNo and
        ' ResponseNo, read from the first column of the found rows.
        Dim n = 0, no = 0, res = 0
        Assert.True(DBOpen(cn2, "VelvoMex3", "t4"))
        ' This is one DataInfo row. SRead also serves as the sending date and ERead as the warning
        ' date, with one attachment each way. del and infinite go in as True/False literals for
        ' DelMark and InfiniteRead.
        Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", "Subject, UID, Name, SenderName, SendingDate, " &
            "Message, SRead, ERead, WarnningDate, ResPonseFlag, AttachCount, RAtachCount, DelMark, InfiniteRead, ReReadK, " &
            "NonSave, MailRequest, MailNotice", $"'{subject}', 'u01', 'Name u01', 'Sender', '{Format(sread)}', 'body', " &
            $"'{Format(sread)}', '{Format(eread)}', '{Format(eread)}', 1, 1, 1, {del}, {infinite}, 'k', FALSE, FALSE, TRUE", "t5"))
        ' The row is found again by its subject, so the notices of one test need distinct
        ' subjects. dr2 stays on the found row, and column 0 is read as DataNo.
        Assert.True(RecordGet(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", $"Subject = '{subject}'", n, "t6"))
        no = dr2.GetInt32(0)
        ' The first letter of the table name picks the folder. SAttachFile gives
        ' SAttachSave\DataNo and RAttachFile gives RAttachSave\DataNo, each holding a one-line
        ' a.txt.
        For Each t In {"SAttachFile", "RAttachFile"}
            Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex3", t, "DataNo, FName", $"{no}, 'a.txt'", "t7"))
            Directory.CreateDirectory(Path.Combine(DBPath, t.Substring(0, 1) & "AttachSave", no.ToString))
            File.WriteAllText(Path.Combine(DBPath, t.Substring(0, 1) & "AttachSave", no.ToString, "a.txt"), "a")
        Next
        ' VB's And evaluates both sides, so VelvoMex4 is opened even if the close fails. The
        ' single assertion covers both calls.
        Assert.True(DBClose(cn2, "t8") And DBOpen(cn2, "VelvoMex4", "t9"))
        ' u02 is stored as the addressee with ReadMark set. This gives the recovery test a
        ' recipient whose address goes into the mail queue.
        Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex4", "AddresseeInfo", "DataNo, UID, SCode, ReadMark, FirstReadDate, " &
            "LastReadDate, MailRequest_Reserve", $"{no}, 'u02', '0000', TRUE, '{Now}', '{Now}', FALSE", "t10"))
        Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex4", "ResponseInfo", "DataNo, UID, Name, ResponseDate, ResponseMessage, " &
            "ResponseAttachCount, MailRequest_Reserve, ConfirmFlag_Reserve", $"{no}, 'u02', 'Name u02', '{Format(Now)}', 'ok', 1, FALSE, FALSE", "t11"))
        n = 0
        ' n is reset because RecordGet fills it with the match count. The reply is found by
        ' DataNo, which is unique here because each notice gets exactly one reply.
        Assert.True(RecordGet(cn2, cmd2, dr2, "VelvoMex4", "ResponseInfo", $"DataNo = {no}", n, "t12"))
        res = dr2.GetInt32(0)
        Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex4", "ResponseAttachFile", "ResponseNo, FName", $"{res}, 'r.txt'", "t13"))
        Assert.True(DBClose(cn2, "t14"))
        ' The reply's file lies in ResAttachFile\ResponseNo, keyed by the reply number rather than
        ' the notice number.
        Directory.CreateDirectory(Path.Combine(DBPath, "ResAttachFile", res.ToString))
        File.WriteAllText(Path.Combine(DBPath, "ResAttachFile", res.ToString, "r.txt"), "r")
        Return {no, res}
    End Function

    ' How much of a notice is left: its rows in VelvoMex3/4 and its three folders.
    Private Shared Function Left(n() As Integer) As Integer
        ' There is one row count per table, with the reply attachment found by ResponseNo. A
        ' complete notice from Notice has one row in each table, so this sum is 6.
        Left = Rows("VelvoMex3", "DataInfo", $"DataNo = {n(0)}") + Rows("VelvoMex3", "SAttachFile", $"DataNo = {n(0)}") +
            Rows("VelvoMex3", "RAttachFile", $"DataNo = {n(0)}") + Rows("VelvoMex4", "AddresseeInfo", $"DataNo = {n(0)}") +
            Rows("VelvoMex4", "ResponseInfo", $"DataNo = {n(0)}") + Rows("VelvoMex4", "ResponseAttachFile", $"ResponseNo = {n(1)}")
        ' Each existing folder adds one. A complete notice therefore counts 6 + 3 = 9, and a fully
        ' removed one counts 0; the tests compare against these two values.
        For Each d In {Path.Combine(DBPath, "SAttachSave", n(0).ToString), Path.Combine(DBPath, "RAttachSave", n(0).ToString),
                       Path.Combine(DBPath, "ResAttachFile", n(1).ToString)}
            If Directory.Exists(d) Then Left += 1
        Next
    End Function

    Private Shared Function Logs(code As String) As Integer
        ' Counts the log rows with the given LogCode. Each job writes its own code, so a count of
        ' 1 means the job ran once to its end.
        Return Rows("VelvoMex5", "LogFile", $"LogCode = '{code}'")
    End Function

    ' The menu with its data tab shown, as the user opens it (its buttons click only then).
    Private Shared Function Data(m As FormMenu) As FormMenu
        ' Selecting the data tab makes its buttons visible. PerformClick does nothing on a button
        ' that cannot be selected.
        m.TabControl1.SelectedTab = m.TabData
        Return m
    End Function

    ' An answer that works the dialog the menu button opened (given as its own type).
    Private Shared Function Work(Of T As Form)(act As Action(Of T)) As Action(Of Form)
        ' Wraps a typed action so MsgBoxAnswer can hand it the opened dialog as a plain Form. The
        ' cast throws if a different form comes up, which fails the test.
        Return Sub(f) act(CType(f, T))
    End Function

    ' The double-click on a row's mark cell, as the user marks a notice to recover.
    Private Shared Sub Mark(g As DataGridView, row As Integer)
        ' Column 5 is the mark cell. The double-click is raised through the protected
        ' Control.OnDoubleClick by reflection, because no public member raises it.
        g.CurrentCell = g(5, row)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {EventArgs.Empty})
    End Sub

    <Fact>
    Sub DeletedNoticesAreListedAndPrinted()
        ' Menu makes fresh databases, logs the admin in and shows the menu. Its Dispose closes the
        ' form, so each test starts from new data.
        Using m As New Menu()
            Users()
            ' Only "gone" carries DelMark, so the list must hold it and leave out "kept".
            Notice("gone", Today.AddDays(-3), Today.AddDays(5), del:=True)
            Notice("kept", Today.AddDays(-3), Today.AddDays(5))
            Dim listed = ""
            ' The answers come in turn. The dialog lists the notices and prints them (the 印刷
            ' button), a box is answered OK, and 戻る closes the dialog. These are the three
            ' recorded entries.
            Using a As New MsgBoxAnswer(Work(Of FormDeleteRecover)(Sub(f)
                                                                        f.ButtonDsp.PerformClick()
                                                                        ' Captures the first row's subject and sender, the
                                                                        ' grid's row count, and whether the dialog's
                                                                        ' controls fit inside its window.
                                                                        listed = f.DGVRecover(0, 0).Value & "," & f.DGVRecover(1, 0).Value & "," & f.DGVRecover.Rows.Count & "," & Inside(f)
                                                                        ' This must run before the print click, so the
                                                                        ' preview controller replaces the printer and Pages
                                                                        ' counts the rendered pages.
                                                                        Preview(f.PrintDocument1)
                                                                        MsgBoxAnswer.Click(f, "印刷")
                                                                    End Sub), "OK", "戻る")
                Data(m.Form).ButtonDeleteDisp.PerformClick()
                Assert.Equal(3, a.Shown.Count)
            End Using
            ' Only "gone", sent by u01, is listed, with a row count of 2. One page is printed and
            ' code 1620 is logged once.
            Assert.Equal("gone,u01,2,True", listed)
            Assert.Equal(1, Pages)
            Assert.Equal(1, Logs("1620"))
        End Using
    End Sub

    <Fact>
    Sub DeletedNoticesAreRecoveredAndTheRecipientsMailQueued()
        Using m As New Menu()
            Users()
            ' Both notices are deleted. "current" is still inside its period (3 days ago to 5 days
            ' ahead); "expired" ended yesterday.
            Dim cur = Notice("current", Today.AddDays(-3), Today.AddDays(5), del:=True)
            Dim old = Notice("expired", Today.AddDays(-9), Today.AddDays(-1), del:=True)
            Dim count = -1
            Using a As New MsgBoxAnswer(Work(Of FormDeleteRecover)(Sub(f)
                                                                        f.ButtonDsp.PerformClick()
                                                                        ' Both rows are marked before the recover button
                                                                        ' (復旧), and Yes answers the confirmation. The dialog
                                                                        ' is then shown again, read, and closed with 戻る.
                                                                        Mark(f.DGVRecover, 0)
                                                                        Mark(f.DGVRecover, 1)
                                                                        MsgBoxAnswer.Click(f, "復旧")
                                                                    End Sub), "Yes",
                                        Work(Of FormDeleteRecover)(Sub(f)
                                                                        ' The count is taken from the dialog as it stands
                                                                        ' after the recovery.
                                                                        count = f.DGVRecover.Rows.Count
                                                                        MsgBoxAnswer.Click(f, "戻る")
                                                                    End Sub))
                Data(m.Form).ButtonDeleteRecover.PerformClick()
                ' The second recorded entry, after the dialog itself, is the Msg33 confirmation.
                Assert.Equal({Msg33}, a.Shown.Skip(1).Take(1))
            End Using
            Assert.Equal(1, count)
            ' No notice is left deleted. Each recovered notice logs 1250, so there are two log
            ' rows.
            Assert.Equal(0, Rows("VelvoMex3", "DataInfo", "DelMark = TRUE"))
            Assert.Equal(2, Logs("1250"))
            ' Mail only for the notice still in its period, to the addressee's address.
            Assert.Equal(1, Rows("VelvoMex8", "MailQueue"))
            ' The queued mail is keyed by the notice's DataNo, u02's address as stored by Users,
            ' and the recovery mail kind. The expired notice queues none.
            Assert.Equal(1, Rows("VelvoMex8", "MailQueue", $"DataNo = {cur(0)} AND RAddr = 'u02@example.com' AND Kind = '{MailRecover}'"))
        End Using
    End Sub

    <Fact>
    Sub DeletedNoticesAreDeletedForGoodWithTheirFilesAndChildRows()
        Using m As New Menu()
            Users()
            ' Only "del" carries DelMark; "keep" is the notice that must survive.
            Dim del = Notice("del", Today.AddDays(-3), Today.AddDays(5), del:=True)
            Dim keep = Notice("keep", Today.AddDays(-3), Today.AddDays(5))
            ' A No on the confirmation must leave the notice whole, with all 9 rows and folders.
            Using a As New MsgBoxAnswer("No")
                Data(m.Form).ButtonTotalyDelete.PerformClick()
            End Using
            Assert.Equal(9, Left(del))
            ' Yes confirms (Msg34) and OK closes the completion box (Msg39). Afterwards nothing of
            ' "del" is left in any table or folder.
            Using a As New MsgBoxAnswer("Yes", "OK")
                Data(m.Form).ButtonTotalyDelete.PerformClick()
                Assert.Equal({Msg34, Msg39}, a.Shown)
            End Using
            Assert.Equal(0, Left(del))
            Assert.Equal(9, Left(keep))
            Assert.Equal(1, Logs("1260"))
        End Using
    End Sub

    <Fact>
    Sub ExpiredNoticesAreListedAndPrinted()
        Using m As New Menu()
            Users()
            ' Of three notices, one ended yesterday, one is still running, and one is past its end
            ' but marked InfiniteRead. Only the first should be listed.
            Notice("expired", Today.AddDays(-9), Today.AddDays(-1))
            Notice("current", Today.AddDays(-3), Today.AddDays(5))
            Notice("forever", Today.AddDays(-9), Today.AddDays(-1), infinite:=True)
            Dim listed = ""
            Using a As New MsgBoxAnswer(Work(Of FormExpireRecover)(Sub(f)
                                                                        f.ButtonDsp.PerformClick()
                                                                        ' Column 0 of the first row is the subject. With one
                                                                        ' expired notice listed, the row count is 2, as in
                                                                        ' the deleted list.
                                                                        listed = f.DGVRecover(0, 0).Value & "," & f.DGVRecover.Rows.Count & "," & Inside(f)
                                                                        Preview(f.PrintDocument1)
                                                                        MsgBoxAnswer.Click(f, "印刷")
                                                                    End Sub), "OK", "戻る")
                Data(m.Form).ButtonExpireDisp.PerformClick()
                Assert.Equal(3, a.Shown.Count)
            End Using
            Assert.Equal("expired,2,True", listed)
            Assert.Equal(1, Pages)
            Assert.Equal(1, Logs("1630"))
        End Using
    End Sub

    <Fact>
    Sub ExpiredNoticesAreExtended()
        Using m As New Menu()
            Users()
            ' This notice ended yesterday, so it appears in the expired list and can be extended.
            Dim n = Notice("expired", Today.AddDays(-9), Today.AddDays(-1))
            Using a As New MsgBoxAnswer(Work(Of FormExpireRecover)(Sub(f)
                                                                        f.ButtonDsp.PerformClick()
                                                                        Mark(f.DGVRecover, 0)
                                                                        ' The new end date is set after marking and before
                                                                        ' the recover button, so the job reads it from
                                                                        ' DTPNew.
                                                                        f.DTPNew.Value = Today.AddDays(10)
                                                                        MsgBoxAnswer.Click(f, "復旧")
                                                                    End Sub), "Yes", "戻る")
                Data(m.Form).ButtonExpireRecover.PerformClick()
                ' Shown(0) is the dialog; Shown(1) is the confirmation answered Yes.
                Assert.Equal(Msg33, a.Shown(1))
            End Using
            Dim i = 0
            ' Reads the notice back by DataNo into the global DataInfo. Both the read end and the
            ' warning date must have moved to the new date.
            Assert.True(DBOpen(cn2, "VelvoMex3", "t") And RecordGet(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", $"DataNo = {n(0)}", i, "t"))
            DataInfoRead(dr2, DataInfo)
            Assert.True(DBClose(cn2, "t"))
            Assert.Equal(Today.AddDays(10), DataInfo.ERead)
            Assert.Equal(Today.AddDays(10), DataInfo.WarnningDate)
            Assert.Equal(1, Logs("1270"))
        End Using
    End Sub

    <Fact>
    Sub ExpiredNoticesAreDeleted()
        Using m As New Menu()
            Users()
            ' "expired" ended yesterday and is deleted with its whole chain; "current" must stay
            ' whole at 9.
            Dim old = Notice("expired", Today.AddDays(-9), Today.AddDays(-1))
            Dim cur = Notice("current", Today.AddDays(-3), Today.AddDays(5))
            Using a As New MsgBoxAnswer("Yes", "OK")
                Data(m.Form).ButtonExpireDelete.PerformClick()
                Assert.Equal({Msg34, Msg39}, a.Shown)
            End Using
            Assert.Equal(0, Left(old))
            Assert.Equal(9, Left(cur))
            Assert.Equal(1, Logs("1280"))
        End Using
    End Sub

    ' FormAbsDel: notices without end older than the given days (more than TimeLimit, 180) are deleted with their chain.
    <Fact>
    Sub OldNoticesWithoutEndAreDeletedByAge()
        Using m As New Menu()
            Users()
            ' Both notices are InfiniteRead, with start and end on the same past day: 250 days ago
            ' for one and 100 for the other.
            Dim old = Notice("old", Today.AddDays(-250), Today.AddDays(-250), infinite:=True)
            Dim young = Notice("young", Today.AddDays(-100), Today.AddDays(-100), infinite:=True)
            Using a As New MsgBoxAnswer(Work(Of FormAbsDel)(Sub(f)
                                                                 ' 180 is not more than TimeLimit, so the first try
                                                                 ' is refused with Msg213, answered OK. The dialog
                                                                 ' stays open for a second try.
                                                                 f.txtDay.Text = "180"
                                                                 MsgBoxAnswer.Click(f, "削除")
                                                             End Sub), "OK",
                                        Work(Of FormAbsDel)(Sub(f)
                                                                 ' With 200 days, "old" (250 days) is older and goes,
                                                                 ' while "young" (100 days) stays. Msg39 reports the
                                                                 ' end and 戻る closes the dialog.
                                                                 f.txtDay.Text = "200"
                                                                 MsgBoxAnswer.Click(f, "削除")
                                                             End Sub), "OK", "戻る")
                Data(m.Form).ButtonAbsDel.PerformClick()
                Assert.Equal({Msg213, Msg39}, {a.Shown(1), a.Shown(3)})
            End Using
            Assert.Equal(0, Left(old))
            Assert.Equal(9, Left(young))
            ' Only the delete that ran logs 1265, so there is one row despite two tries.
            Assert.Equal(1, Logs("1265"))
        End Using
    End Sub

    ' The clean-up as the timer job runs it (CleanUp1.CleanUpA): notices past their period and TimeLimit go.
    <Fact>
    Sub CleanUpDeletesNoticesPastTheirPeriod()
        Using m As New Menu()
            Users()
            ' This notice ended 190 days ago, which is past TimeLimit. "current" runs until five
            ' days ahead.
            Dim old = Notice("old", Today.AddDays(-200), Today.AddDays(-190))
            Dim cur = Notice("current", Today.AddDays(-3), Today.AddDays(5))
            ' Two closed users: u01 still sends "current" and stays; u03, read after it, has nothing left and goes.
            Dim f = "", v = ""
            ' u03 is stored with only its UID and CloseMark set on a cleared work record. u01 is
            ' closed by an update instead.
            UserWkClear(UserInfo)
            UserInfo.UID = "u03"
            UserInfo.CloseMark = True
            SQLCreate.UserInfoFields(f)
            SQLCreate.UserinfoValues(v)
            ' u03 is inserted and u01 marked closed on one connection. The closing DBClose is
            ' chained into the update's assertion.
            Assert.True(DBOpen(cn2, "VelvoMex2", "t1") And RecordInsert(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", f, v, "t2"))
            Assert.True(RecordUpdate(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", "UID = 'u01'", "CloseMark = TRUE", "", "t3") And DBClose(cn2, "t4"))
            ' Msg40 confirms the clean-up and Msg39 reports its end.
            Using a As New MsgBoxAnswer("Yes", "OK")
                Data(m.Form).ButtonDBCleanUp.PerformClick()
                Assert.Equal({Msg40, Msg39}, a.Shown)
            End Using
            Assert.Equal(0, Left(old))
            Assert.Equal(9, Left(cur))
            ' u03 goes. u01 stays although closed, because "current" still names it as sender.
            Assert.Equal(0, Rows("VelvoMex2", "UserInfo", "UID = 'u03'"))
            Assert.Equal(1, Rows("VelvoMex2", "UserInfo", "UID = 'u01'"))
            ' The clean-up logs 5100 and 1300 once each.
            Assert.Equal(1, Logs("5100"))
            Assert.Equal(1, Logs("1300"))
        End Using
    End Sub

    <Fact>
    Sub DataInitialisationEmptiesTheNoticesOnly()
        Using m As New Menu()
            Users()
            ' One running notice; the notice-only initialisation must remove it whole while the
            ' users stay.
            Dim n = Notice("n", Today.AddDays(-3), Today.AddDays(5))
            ' The 伝達情報初期化 button initialises the notice data only. Yes confirms, OK closes the end
            ' box, and 戻る closes the dialog.
            Using a As New MsgBoxAnswer(Work(Of FormDBInit)(Sub(f) MsgBoxAnswer.Click(f, "伝達情報初期化")), "Yes", "OK", "戻る")
                Data(m.Form).ButtonDBInitialize.PerformClick()
                ' The second and third recorded entries, after the dialog, are Msg43 and Msg39.
                Assert.Equal({Msg43, Msg39}, a.Shown.Skip(1).Take(2))
            End Using
            Assert.Equal(0, Left(n))
            ' The admin, u01 and u02 remain: three users.
            Assert.Equal(3, Rows("VelvoMex2", "UserInfo"))
            ' The notice-only initialisation logs 1310 with LogData1 'Data'.
            Assert.Equal(1, Rows("VelvoMex5", "LogFile", "LogCode = '1310' AND LogData1 = 'Data'"))
        End Using
    End Sub

    ' The full initialisation ends the program (End): run in a child process, checked from the databases it leaves.
    <Fact>
    Sub FullInitialisationResetsEverythingAndStaysInEvaluation()
        ' The databases are prepared in this process. The Menu is disposed before the child
        ' starts, so the form is closed and the lock released.
        Using m As New Menu()
            Users()
            Notice("n", Today.AddDays(-3), Today.AddDays(5))
        End Using
        ' The child runs FullInit below, which ends the program. Only what it leaves in the
        ' databases can be checked.
        RunChild("FullInit")
        Assert.Equal(0, Rows("VelvoMex3", "DataInfo"))
        ' Only the admin 000000 is left as a user. The log holds just the 1310 'All' row written
        ' after the reset.
        Assert.Equal(1, Rows("VelvoMex2", "UserInfo", "UID = '000000'"))
        Assert.Equal(1, Rows("VelvoMex2", "UserInfo"))
        Assert.Equal(1, Rows("VelvoMex5", "LogFile"))
        Assert.Equal(1, Rows("VelvoMex5", "LogFile", "LogCode = '1310' AND LogData1 = 'All'"))
        ' The settings are reloaded from the database, since the child's change is not in this
        ' process's ControlInfo. The reset leaves the program flagged as evaluation with the
        ' stored license value.
        ControlInfoReadAgain(ControlInfo)
        Assert.True(ControlInfo.EvalVersion)
        Assert.Equal("7431", ControlInfo.LisenseInfo1)
    End Sub

    ''' <summary>
    ''' Runs in the child: the 完全初期化 button, with Yes and OK answers.
    ''' </summary>
    Public Shared Sub FullInit(m As FormMenu)
        Using a As New MsgBoxAnswer(Work(Of FormDBInit)(Sub(f) MsgBoxAnswer.Click(f, "完全初期化")), "Yes", "OK")
            Data(m).ButtonDBInitialize.PerformClick()
        End Using
        ' Reached only if the job returned instead of ending the process. The exception makes
        ' Child.Main write "job failed", which RunChild checks for.
        Throw New Exception("not ended")
    End Sub

    ' Backup to a folder chosen in the folder dialog; the restore from it ends the program (child process).
    <Fact>
    Sub BackUpAndRestore()
        ' dir is assigned inside the Using but read after it, so it is declared outside.
        Dim dir = ""
        Dim n() As Integer
        Using m As New Menu()
            Users()
            n = Notice("n", Today.AddDays(-3), Today.AddDays(5))
            ' The backup folder lies beside the database folder rather than inside it, so it
            ' survives the initialisation below.
            dir = Path.Combine(DBPath, "..", "BackUp")
            Directory.CreateDirectory(dir)
            ' The answers come in turn. 参照 opens the folder dialog, which is answered with dir;
            ' then come バックアップ, Yes and OK, and 戻る closes the dialog. Msg44 and Msg39 are the
            ' fourth and fifth recorded entries.
            Using a As New MsgBoxAnswer(Work(Of FormDBBackUp)(Sub(f) MsgBoxAnswer.Click(f, "参照")), MsgBoxAnswer.Folder(dir),
                                        Work(Of FormDBBackUp)(Sub(f) MsgBoxAnswer.Click(f, "バックアップ")), "Yes", "OK", "戻る")
                Data(m.Form).ButtonDBBackUp.PerformClick()
                Assert.Equal({Msg44, Msg39}, {a.Shown(3), a.Shown(4)})
            End Using
            Assert.Equal(1, Logs("1320"))
        End Using
        ' The backup holds the VelvoMex3 database file and the attachment folders with their
        ' files.
        Assert.True(File.Exists(Path.Combine(dir, "VelvoMex3.icl")))
        Assert.True(File.Exists(Path.Combine(dir, "SAttachSave", n(0).ToString, "a.txt")))
        ' Empties the notice data in this process, so the restore has something to bring back.
        Assert.True(DBDataInit())
        Assert.Equal(0, Left(n))
        ' After the restore the notice is whole again. The log has no 1320 row, so the backup held
        ' the log from before that row was written; 1330 is logged once.
        RunChild("Restore")
        Assert.Equal(9, Left(n))
        Assert.Equal(0, Logs("1320"))
        Assert.Equal(1, Logs("1330"))
    End Sub

    ''' <summary>
    ''' Runs in the child. The folder is typed into TextFolder instead of picked, then come リストア,
    ''' Yes and OK.
    ''' </summary>
    Public Shared Sub Restore(m As FormMenu)
        Using a As New MsgBoxAnswer(Work(Of FormDBBackUp)(Sub(f)
                                                               f.TextFolder.Text = Path.Combine(DBPath, "..", "BackUp")
                                                               MsgBoxAnswer.Click(f, "リストア")
                                                           End Sub), "Yes", "OK")
            Data(m).ButtonDBBackUp.PerformClick()
        End Using
        ' As in FullInit, this is reached only if the restore did not end the program.
        Throw New Exception("not ended")
    End Sub

    <Fact>
    Sub LoginStateIsShown()
        Using m As New Menu()
            ' Each row holds ModeStatue, LoginControl and the expected message. Offline gives
            ' Msg202, online gives Msg200, and online with login control gives Msg201.
            For Each s In {({False, False, Msg202}), ({True, False, Msg200}), ({True, True, Msg201})}
                ControlInfo.ModeStatue = s(0)
                ControlInfo.LoginControl = s(1)
                ' The settings are saved before each click, so the button reads them from the
                ' database.
                SaveControl()
                Using a As New MsgBoxAnswer("OK")
                    Data(m.Form).ButtonLoginRef.PerformClick()
                    Assert.Equal(CStr(s(2)), a.Shown.Single())
                End Using
            Next
        End Using
    End Sub

    ' Online, then an offline request that starts VelvoMexOR.exe from the program's folder (a web user is still logged
    ' in, so it waits), then online again, which stops it: run in a child process started from a copy of the build.
    <Fact>
    Sub OnlineOfflineControlStartsAndStopsTheWatcher()
        ' A UserWorkTable row with CheckOn TRUE stands for u02 logged in on the web. Because of
        ' it, the offline request cannot finish and the watcher keeps waiting.
        Using m As New Menu()
            Users()
            Assert.True(DBOpen(cn2, "VelvoMex6", "t") And RecordInsert(cn2, cmd2, dr2, "VelvoMex6", "UserWorkTable",
                "UID, LoginTime, LastAction, CheckOn", $"'u02', '{Format(Now)}', '{Format(Now)}', TRUE", "t") And DBClose(cn2, "t"))
        End Using
        ' The child starts VelvoMexOR.exe from its own folder. Afterwards the stored state must be
        ' online with login control off, with three 1340 rows, one per change.
        RunChild("OnlineOffline")
        ControlInfoReadAgain(ControlInfo)
        Assert.True(ControlInfo.ModeStatue)
        Assert.False(ControlInfo.LoginControl)
        Assert.Equal(3, Logs("1340"))
    End Sub

    Public Shared Sub OnlineOffline(m As FormMenu)
        ' alive gets the watcher's state twice: after the offline request and after going online
        ' again.
        Dim alive As New List(Of Boolean), pid = 0
        ' The answers come in turn. Go online (オンラインにする) with Yes and OK, then the offline request
        ' (オフラインリクエスト) with Yes and OK, then online again, then 戻る.
        Using a As New MsgBoxAnswer(Work(Of FormLoginControl)(Sub(f) MsgBoxAnswer.Click(f, "オンラインにする")), "Yes", "OK",
                                    Work(Of FormLoginControl)(Sub(f) MsgBoxAnswer.Click(f, "オフラインリクエスト")), "Yes", "OK",
                                    Work(Of FormLoginControl)(Sub(f)
                                                                  ' Checked when the dialog is shown for the third
                                                                  ' time, after the offline request started the
                                                                  ' watcher.
                                                                  alive.Add(Global.VelvoMexMng.VelvoMexMng.ProcessAliveCheck(Timer2Pro, Timer2Pro.Length, pid))
                                                                  MsgBoxAnswer.Click(f, "オンラインにする")
                                                              End Sub), "Yes", "OK",
                                    Work(Of FormLoginControl)(Sub(f)
                                                                  ' Checked again after going online, when the watcher
                                                                  ' must have stopped.
                                                                  alive.Add(Global.VelvoMexMng.VelvoMexMng.ProcessAliveCheck(Timer2Pro, Timer2Pro.Length, pid))
                                                                  MsgBoxAnswer.Click(f, "戻る")
                                                              End Sub))
            Data(m).ButtonLoginControl.PerformClick()
            ' Only the entries starting with Msg are compared, in the order they were shown.
            Assert.Equal({Msg46, Msg48, Msg47, Msg49, Msg119, Msg48}, a.Shown.Where(Function(s) s.StartsWith("Msg")))
        End Using
        Assert.Equal({True, False}, alive)
    End Sub

    <Fact>
    Sub StatisticsCountTheStoredData()
        Using m As New Menu()
            Users()
            ' One deleted and one current notice, each with one reply file.
            Notice("n", Today.AddDays(-3), Today.AddDays(5), del:=True)
            Notice("m", Today.AddDays(-3), Today.AddDays(5))
            Dim stat As New Dictionary(Of String, String)
            Using a As New MsgBoxAnswer(Work(Of FormStatDisp)(Sub(f)
                                                                   For Each r As DataGridViewRow In f.DGVStat.Rows
                                                                       ' The labels are trimmed of full-width spaces before
                                                                       ' being used as keys; the values are kept as shown.
                                                                       stat(CStr(r.Cells(0).Value).Trim("　"c)) = CStr(r.Cells(1).Value)
                                                                   Next
                                                                   MsgBoxAnswer.Click(f, "戻る")
                                                               End Sub))
                Data(m.Form).ButtonStat.PerformClick()
            End Using
            ' The counts are three users (admin, u01, u02) and two notices, one of them
            ' provisionally deleted. There are two reply attachment files, one per notice.
            Assert.Equal("3", stat("利用者"))
            Assert.Equal("2", stat("伝達情報"))
            Assert.Equal("1", stat("うち仮削除"))
            Assert.Equal("2", stat("返信添付ファイル"))
        End Using
    End Sub

    ' Every job that changes the stored data is refused while online (Msg32), and nothing is opened or changed.
    <Fact>
    Sub JobsAreRefusedWhileOnline()
        Using m As New Menu()
            Users()
            ' This notice is both deleted and expired, so several of the jobs would target it. It
            ' must still count 9 after every click.
            Dim n = Notice("n", Today.AddDays(-9), Today.AddDays(-1), del:=True)
            ' Online is stored before the clicks, so each button must show only Msg32.
            ControlInfo.ModeStatue = True
            SaveControl()
            Dim f = Data(m.Form)
            For Each b In {f.ButtonDeleteRecover, f.ButtonExpireRecover, f.ButtonTotalyDelete, f.ButtonExpireDelete,
                           f.ButtonDBCleanUp, f.ButtonDBInitialize, f.ButtonDBBackUp, f.ButtonAbsDel}
                Using a As New MsgBoxAnswer("OK")
                    b.PerformClick()
                    Assert.Equal({Msg32}, a.Shown)
                End Using
            Next
            Assert.Equal(9, Left(n))
        End Using
    End Sub

    ' Runs DataTests.<job> in a child process (Child below) from a copy of this build, VelvoMexOR.exe beside it set to
    ' these databases, as the program's folder would hold it.
    Private Shared Sub RunChild(job As String)
        ' The copy goes beside the database folder and is removed at the end. A later run can then
        ' copy again, since File.Copy without overwrite throws on an existing file.
        Dim dir = Path.Combine(DBPath, "..", "run")
        Directory.CreateDirectory(dir)
        For Each f In Directory.GetFiles(AppContext.BaseDirectory)
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        ' The watcher's config points it at these databases with an Interval of 1.
        File.WriteAllText(Path.Combine(dir, "VelvoMexOR.exe.config"), "<configuration><appSettings><add key=""DBPath"" value=""" &
                          DBPath & """ /><add key=""Interval"" value=""1"" /></appSettings></configuration>")
        ' Runs the copied test assembly under mono with DBPath and the job name. Child.Main reads
        ' them as args(0) and args(1).
        Dim si As New ProcessStartInfo("mono", $"""{Path.Combine(dir, "VelvoMexMng.Tests.exe")}"" ""{DBPath}"" {job}") With {
            .UseShellExecute = False, .RedirectStandardError = True}
        ' MONO_IOMAP=all makes Mono match file names case-insensitively and accept backslash
        ' paths.
        si.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p = Process.Start(si)
            ' Standard error is read to its end before waiting, so a full pipe cannot block the
            ' child. WaitForExit allows 60 seconds.
            Dim err = p.StandardError.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
            ' Not the exit code: after End, Mono may still report a form finalized during shut-down.
            Assert.False(err.Contains("job failed"), err)
        End Using
        Directory.Delete(dir, True)
    End Sub

End Class

' mono VelvoMexMng.Tests.exe <DBPath> <job>: DataTests.<job>(FormMenu) run in a process of its own after the start and
' log-in as Menu does them (for jobs that end the program with End, or start VelvoMexOR.exe from the program's folder).
' "job failed" on stderr when it did not pass.
Module Child
    <STAThread>
    Function Main(args() As String) As Integer
        ' DBPath is set before StartCheck, so the child works on the parent's databases.
        DBPath = args(0)
        Try
            Assert.True(Global.VelvoMexMng.VelvoMexMng.StartCheck())
            ' Login returns the boxes it showed; an empty list means the admin logged in without a
            ' message.
            Assert.Empty(Login("000000", AdminPwd))
            Forms.FormMenu.Show()
            ' Calls the public shared method named by args(1) with the shown menu. An exception
            ' from it arrives wrapped by reflection and is caught below.
            GetType(DataTests).GetMethod(args(1)).Invoke(Nothing, {Forms.FormMenu})
            Return 0
        Catch ex As Exception
            ' RunChild looks for this text on standard error rather than at the exit code.
            Console.Error.WriteLine("job failed: " & ex.ToString())
            Return 1
        End Try
    End Function
End Module
