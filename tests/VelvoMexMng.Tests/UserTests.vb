Imports System.IO
Imports System.Reflection
Imports Xunit

' FormMenu's user tab (and the reader change) after log-in, on databases 007 made (independent sections 0000
' and X000, the admin 000000). Each job is clicked as a user clicks it; the dialogs it opens are worked in turn by
' MsgBoxAnswer answers (Work: an action on the dialog; Post: a click that lets the boxes it opens be answered).
Public Class UserTests

    ''' <summary>
    ''' MsgBoxAnswer hands each opened window over as a Form. Work casts it to the expected form
    ''' type, so if a different form opens in that turn the cast throws and the test fails.
    ''' </summary>
    Private Shared Function Work(Of T As Form)(act As Action(Of T)) As Action(Of Form)
        Return Sub(f) act(CType(f, T))
    End Function

    ''' <summary>
    ''' BeginInvoke queues the click on the button's message loop instead of running it now. The
    ''' action returns first, and the boxes the click opens are answered by the following
    ''' MsgBoxAnswer entries.
    ''' </summary>
    Private Shared Sub Post(b As Button)
        b.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
    End Sub

    ' The file chosen in the program's OpenFileDialog (Mono's dialog form: its file name box, then Open).
    Private Shared Function Pick(file As String) As Action(Of Form)
        Return Sub(f)
                   ' Mono's dialog form keeps its FileDialog in the private field owner, and the
                   ' file name box is FileDialog's private field fileNameComboBox. If either name
                   ' is absent, GetField returns Nothing and this line throws.
                   Dim owner = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                   CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = file
                   MsgBoxAnswer.Click(f, "Open")
               End Sub
    End Function

    ' A click on a grid row, as the user picks it.
    Private Shared Sub Choose(g As DataGridView, row As Integer)
        ' Setting CurrentCell moves the selection to the row. OnClick is protected, so it is
        ' invoked by reflection to run the grid's Click handlers as a user click would.
        g.CurrentCell = g(0, row)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {EventArgs.Empty})
    End Sub

    ' A user CSV in CSVPath: a title line, the header marked by CodeLine, then rows of 19 columns.
    Private Shared Function Csv(name As String, ParamArray lines() As String) As String
        Directory.CreateDirectory(CSVPath)
        Dim p = Path.Combine(CSVPath, name)
        File.WriteAllLines(p, {"User master", CodeLine & ",PWD,Name,Role,Kind,SCode,DOB,Addr,TelNo,Free,DAddr,RAddr,Q,A,NF,NC,IF,IC,X"}.Concat(lines))
        Return p
    End Function

    ''' <summary>
    ''' Fills column 1 UID, 2 PWD, 3 Name, 5 Kind, 6 SCode, 7 DOB and 11 with a mail address. Its 18
    ''' commas give 19 fields, as the header has.
    ''' </summary>
    Private Shared Function Row(uid As String, scode As String, Optional kind As String = "", Optional dob As String = "") As String
        Return $"{uid},pw,Name {uid},,{kind},{scode},{dob},,,,{uid}@example.com,,,,,,,,"
    End Function

    Private Shared Function Logs(code As String) As Integer
        Return Rows("VelvoMex5", "LogFile", $"LogCode = '{code}'")
    End Function

    ' A user as FormUserEntry stores it (SQLCreate.UserInfoCSVValues).
    Private Shared Sub User(uid As String, scode As String, Optional closed As Boolean = False)
        Dim f = "", v = ""
        ' UserInfo is shared, so it is cleared first and no field of an earlier user is carried
        ' into this row.
        UserWkClear(UserInfo)
        ' A fixed EntryDate in the past, which the edit test checks is left unchanged.
        UserInfo.EntryDate = #1/2/2020#
        UserInfo.UID = uid
        UserInfo.PWD = "pw"
        UserInfo.Name = "Name " & uid
        UserInfo.Kind = True
        UserInfo.SCode = scode
        UserInfo.CloseMark = closed
        UserInfo.Closedate = Now
        UserInfo.Question = -1
        SQLCreate.UserInfoCSVFields(f)
        SQLCreate.UserInfoCSVValues(UserInfo, v)
        Assert.True(DBOpen(cn2, "VelvoMex2", "t1") And RecordInsert(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", f, v, "t2") And DBClose(cn2, "t3"))
    End Sub

    Private Shared Function StoredUser(uid As String) As UserInfo_STR
        Dim n = 0
        Assert.True(DBOpen(cn2, "VelvoMex2", "t4") And RecordGet(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", $"UID = '{uid}'", n, "t5"))
        ' UserInfoRead fills the function's own return value from the row RecordGet found.
        UserInfoRead(dr2, StoredUser)
        Assert.True(DBClose(cn2, "t6"))
    End Function

    ' The menu offline (ModeStatue False, as the guarded jobs need) with the tab of the button shown.
    Private Shared Function Tab(m As Menu, Optional page As String = "TabUser") As FormMenu
        ' The jobs read ModeStatue from the database, so it is saved each time. The page is
        ' selected because PerformClick raises nothing for a button that cannot be selected, as on
        ' a hidden tab.
        ControlInfo.ModeStatue = False
        SaveControl()
        m.Form.TabControl1.SelectedTab = m.Form.TabControl1.TabPages(page)
        Return m.Form
    End Function

    <Fact>
    Sub UsersAreImportedFromCSVInFullAndAppended()
        Using m As New Menu()
            User("old", "0000")
            ' Between a1 and a2 sit a blank line and a row with no UID. The import skips both,
            ' since only three rows remain.
            Dim full = Csv("full.csv", Row("a1", "X000", "Admin", "19800115"), "", ",,,,,,,,,,,,,,x,y,,,", Row("a2", "0000"))
            ' The answers come in turn: the file, Yes to the import question, then OK to the
            ' result. Shown's first entry is the file dialog, hence Skip(1).
            Using a As New MsgBoxAnswer(Pick(full), "Yes", "OK")
                Tab(m).ButtonUserCSVALL.PerformClick()
                Assert.Equal({Msg7, Msg39}, a.Shown.Skip(1))
            End Using
            ' Three rows remain: a1, a2 and the admin. old is gone because the full import
            ' replaces the stored users.
            Assert.Equal(3, Rows("VelvoMex2", "UserInfo"))
            Assert.Equal(0, Rows("VelvoMex2", "UserInfo", "UID = 'old'"))
            Dim a1 = StoredUser("a1")
            ' Admin in the Kind column stores Kind False, and the DOB text is kept as the number
            ' 19800115. EntryDate is the import day, not read from the file.
            Assert.False(a1.Kind)
            Assert.Equal(19800115, a1.DOB)
            Assert.Equal(Today, a1.EntryDate.Date)
            Dim add = Csv("add.csv", Row("b1", "X000"))
            Using a As New MsgBoxAnswer(Pick(add), "OK")
                Tab(m).ButtonUserCSVAppend.PerformClick()
                Assert.Equal({Msg39}, a.Shown.Skip(1))
            End Using
            Assert.Equal(4, Rows("VelvoMex2", "UserInfo"))
            ' These are counted after both imports, and each of the two import jobs logs once.
            Assert.Equal(1, Logs("1090"))
            Assert.Equal(1, Logs("1100"))
            ' A name with an apostrophe is stored as written.
            Using a As New MsgBoxAnswer(Pick(Csv("quote.csv", "b2,pw,O'Brien,,,X000,,,,,,,,,,,,,")), "OK")
                Tab(m).ButtonUserCSVAppend.PerformClick()
            End Using
            Assert.Equal("O'Brien", StoredUser("b2").Name)
        End Using
    End Sub

    ' Each refusal stops the import with its message and the line; nothing is written and nothing logged.
    <Fact>
    Sub CSVImportsRefuseBadRowsStoredUIDsAndTheCap()
        Using m As New Menu()
            User("old", "0000")
            ' Each case holds the file name with its lines, the expected message, and True for the
            ' full import (one more Yes) or False for the append. The refusals cover only 3
            ' columns, the admin UID, month 13, a1 and A1 in one file (the UID check ignores
            ' case), an unknown section on the second row, and a UID already stored.
            Dim cases = {({"few.csv", "a1,pw,Name"}, Msg84, True),
                         ({"adm.csv", Row("000000", "0000")}, Msg106, True),
                         ({"dob.csv", Row("a1", "0000", dob:="19801345")}, Msg107, False),
                         ({"dup.csv", Row("a1", "0000"), Row("A1", "X000")}, Msg103, False),
                         ({"sec.csv", Row("a1", "0000"), Row("a2", "NONE")}, Msg104, False),
                         ({"old.csv", Row("old", "0000")}, Msg10, False)}
            For Each c In cases
                Dim file = Csv(c.Item1(0), c.Item1.Skip(1).ToArray())
                Using a As New MsgBoxAnswer(If(c.Item3, {Pick(file), "Yes", "OK"}, {Pick(file), "OK"}))
                    If c.Item3 Then Tab(m).ButtonUserCSVALL.PerformClick() Else Tab(m).ButtonUserCSVAppend.PerformClick()
                    ' The refusal is the last box shown. Its text starts with the case's message
                    ' and names the failing line.
                    Assert.StartsWith(c.Item2, a.Shown.Last())
                    Assert.Contains("Line=", a.Shown.Last())
                End Using
            Next
            ' old and the admin are stored, so a1 makes 3 and a2 would make 4, past MaxUserCount
            ' 3. The whole file is refused, not only a2.
            MaxUserCount = 3
            Using a As New MsgBoxAnswer(Pick(Csv("cap.csv", Row("a1", "0000"), Row("a2", "0000"))), "OK")
                Tab(m).ButtonUserCSVAppend.PerformClick()
                Assert.Equal({Msg109}, a.Shown.Skip(1))
            End Using
            ' Only the two rows from the start remain: no case wrote anything, not even the good
            ' first rows of a file.
            Assert.Equal(2, Rows("VelvoMex2", "UserInfo"))
            Assert.Equal(0, Logs("1090") + Logs("1100"))
        End Using
    End Sub

    ''' <summary>
    ''' The entry click is posted, so its result box is answered by the caller's next entry while
    ''' FormUserEntry stays open. The callers' last answer, 戻る, comes after every box.
    ''' </summary>
    Private Shared Sub Fill(f As FormUserEntry, uid As String, scode As String)
        f.txtUID.Text = uid
        f.txtPWD.Text = "pw"
        f.txtName.Text = "Name " & uid
        f.txtSection.Text = scode
        Post(f.ButtonEntry)
    End Sub

    <Fact>
    Sub UserIsEnteredByHand()
        Using m As New Menu()
            Using a As New MsgBoxAnswer(Work(Of FormUserEntry)(Sub(f) Fill(f, "e1", "X000")), "OK", "戻る")
                Tab(m).ButtonUserManualEntry.PerformClick()
                ' Shown(0) is FormUserEntry itself, and Shown(1) is the box after the entry click.
                Assert.Equal(Msg26, a.Shown(1))
            End Using
            Assert.Equal("X000", StoredUser("e1").SCode)
            Assert.Equal(1, Logs("1130"))
        End Using
    End Sub

    ' Manual entry refuses a UID already stored (also when only one user is stored, and in other case), an unknown
    ' section and a user past MaxUserCount.
    <Fact>
    Sub ManualEntryRefusesStoredUIDMissingSectionAndTheCap()
        Using m As New Menu()
            User("e1", "0000")
            ' With the admin deleted, only e1 is stored, so the UID check is also tried with a
            ' single stored row. E1 differs from e1 only in case.
            Assert.True(DBOpen(cn2, "VelvoMex2", "t7") And RecordDelete(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", "UID = '000000'", "t8") And DBClose(cn2, "t9"))
            ' One FormUserEntry takes all three attempts. After each refusal's OK, the next Work
            ' acts on the same open form, which puts the refusals at Shown 1, 3 and 5.
            Using a As New MsgBoxAnswer(Work(Of FormUserEntry)(Sub(f) Fill(f, "E1", "X000")), "OK",
                                        Work(Of FormUserEntry)(Sub(f) Fill(f, "e2", "NONE")), "OK",
                                        Work(Of FormUserEntry)(Sub(f)
                                                                   ' This is set inside the third attempt, with e1 the
                                                                   ' one stored user, so e2 would be a second user past
                                                                   ' the limit of 1.
                                                                   MaxUserCount = 1
                                                                   Fill(f, "e2", "X000")
                                                               End Sub), "OK", "戻る")
                Tab(m).ButtonUserManualEntry.PerformClick()
                Assert.Equal({Msg103, Msg104, Msg109}, {a.Shown(1), a.Shown(3), a.Shown(5)})
            End Using
            Assert.Equal(1, Rows("VelvoMex2", "UserInfo"))
            Assert.Equal(0, Logs("1130"))
        End Using
    End Sub

    <Fact>
    Sub UserIsSearchedUpdatedAndClosed()
        Using m As New Menu()
            User("u01", "0000")
            Using a As New MsgBoxAnswer(Work(Of FormUserEdit)(Sub(f)
                                                                  f.txtUID.Text = "u01"
                                                                  ' ButtonSearch is clicked directly, so the found
                                                                  ' user is loaded before the fields are changed and
                                                                  ' the entry click is posted.
                                                                  f.ButtonSearch.PerformClick()
                                                                  f.txtName.Text = "New Name"
                                                                  f.txtSection.Text = "X000"
                                                                  Post(f.ButtonEntry)
                                                              End Sub), "OK",
                                        Work(Of FormUserEdit)(Sub(f)
                                                                  f.txtUID.Text = "u01"
                                                                  f.ButtonSearch.PerformClick()
                                                                  Post(f.ButtonDelete)
                                                              End Sub), "Yes", "OK", "戻る")
                Tab(m).ButtonUserEdit.PerformClick()
                ' Shown holds 0 the first form, 1 the update result, 2 the second form, 3 the
                ' close question and 4 its result.
                Assert.Equal({Msg23, Msg25, Msg24}, {a.Shown(1), a.Shown(3), a.Shown(4)})
            End Using
            Dim u = StoredUser("u01")
            Assert.Equal("New Name", u.Name)
            Assert.Equal("X000", u.SCode)
            Assert.True(u.CloseMark)
            Assert.Equal(#1/2/2020#, u.EntryDate.Date)       ' the entry date stays
            Assert.Equal(1, Logs("1160"))
            Assert.Equal(1, Logs("1190"))
            Assert.Equal(1, Logs("1230"))
        End Using
    End Sub

    ' The list holds the open users with their section names; printing renders the pages and logs 1610.
    <Fact>
    Sub UserListIsShownAndPrinted()
        Using m As New Menu()
            User("u01", "X000")
            User("u02", "0000", closed:=True)
            Dim listed = ""
            Using a As New MsgBoxAnswer(Work(Of FormUserDisp)(Sub(f)
                                                                  ' Row 0 is the admin, so row 1 is u01. Column 4
                                                                  ' holds the section name, not its code, and
                                                                  ' ButtonSelect is hidden when the list is opened
                                                                  ' from the menu.
                                                                  listed = f.DGVUser(0, 1).Value & "," & f.DGVUser(4, 1).Value & "," & f.ButtonSelect.Visible & "," & Inside(f)
                                                                  Preview(f.PrintDocument1)
                                                                  MsgBoxAnswer.Click(f, "ユーザ情報印刷")
                                                              End Sub), "OK", "戻る")
                Tab(m).ButtonUserDisp.PerformClick()
                ' There is one entry for each answer given: the form, OK and 戻る.
                Assert.Equal(3, a.Shown.Count)
            End Using
            Assert.Equal("u01," & StoredSectionName("X000") & ",False,True", listed)
            Assert.Contains("UID = u01", PrintData)
            ' u02 is closed, so it is neither listed nor printed.
            Assert.DoesNotContain("u02", PrintData)
            Assert.Equal(1, Pages)
            Assert.Equal(1, Logs("1610"))
        End Using
    End Sub

    Private Shared Function StoredSectionName(code As String) As String
        Dim n = 0
        Assert.True(DBOpen(cn2, "VelvoMex2", "t10") And RecordGet(cn2, cmd2, dr2, "VelvoMex2", "IndSectionInfo", $"SCode = '{code}'", n, "t11"))
        ' Column 2 of the IndSectionInfo row is read as the name, and the test compares against it
        ' instead of a fixed text.
        StoredSectionName = dr2.GetString(2)
        Assert.True(DBClose(cn2, "t12"))
    End Function

    ' The source is picked from the normal sections, the target from the independent ones (FormSectionKindChoice).
    <Fact>
    Sub SectionUsersAreTransferred()
        Using m As New Menu()
            ' A normal section S1 is added directly. u01 and u02 are placed in it, and u03 stays
            ' in 0000 to show that only S1's users move.
            Assert.True(DBOpen(cn2, "VelvoMex2", "t13") And RecordInsert(cn2, cmd2, dr2, "VelvoMex2", "SectionInfo", "SCode, Name, Reserve1, Reserve2", "'S1', 'Sales', 0, FALSE", "t14") And DBClose(cn2, "t15"))
            User("u01", "S1")
            User("u02", "S1")
            User("u03", "0000")
            Using a As New MsgBoxAnswer(Work(Of FormUserTransfer)(Sub(f) Post(f.ButtonFDisp)),
                                        Work(Of FormSectionKindChoice)(Sub(f) Post(f.ButtonN)),
                                        Work(Of FormMoveSectionChoice)(Sub(f)
                                                                           Choose(f.DGVSection, 0)
                                                                           MsgBoxAnswer.Click(f, "選択")
                                                                       End Sub),
                                        Work(Of FormUserTransfer)(Sub(f) Post(f.ButtonTDisp)),
                                        Work(Of FormSectionKindChoice)(Sub(f) Post(f.ButtonI)),
                                        Work(Of FormMoveIndSectionChoice)(Sub(f)
                                                                              Choose(f.DGVSection, 1)
                                                                              MsgBoxAnswer.Click(f, "選択")
                                                                          End Sub),
                                        Work(Of FormUserTransfer)(Sub(f) Post(f.ButtonMove)), "Yes", "OK", "戻る")
                Tab(m).ButtonTransfer.PerformClick()
                ' Shown 0 to 6 are the seven windows, 7 is the move question and 8 its result.
                Assert.Equal({Msg27, Msg28}, {a.Shown(7), a.Shown(8)})
            End Using
            Assert.Equal(2, Rows("VelvoMex2", "UserInfo", "SCode = 'X000'"))
            Assert.Equal(0, Rows("VelvoMex2", "UserInfo", "SCode = 'S1'"))
            ' The log line names the source and target as (code)name.
            Assert.Equal(1, Rows("VelvoMex5", "LogFile", "LogCode = '1240' AND LogData1 LIKE '(S1)Sales to (X000)%'"))
        End Using
    End Sub

    ' A notice from 000000 that u01 has not read, with u01's reply, is handed to u02.
    <Fact>
    Sub ReaderIsChanged()
        Using m As New Menu()
            User("u01", "0000")
            User("u02", "X000")
            Dim n = 0
            Assert.True(DBOpen(cn2, "VelvoMex3", "t16"))
            ' A notice sent by 000000, without attachments, with its dates written as Format(Now)
            ' text.
            Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", "Subject, UID, Name, SenderName, SendingDate, " &
                "Message, SRead, ERead, WarnningDate, ResPonseFlag, AttachCount, RAtachCount, DelMark, InfiniteRead, ReReadK, " &
                "NonSave, MailRequest, MailNotice", $"'s', '000000', 'Admin', 'Sender', '{Format(Now)}', 'body', " &
                $"'{Format(Now)}', '{Format(Now.AddDays(5))}', '{Format(Now.AddDays(5))}', 1, 0, 0, FALSE, FALSE, 'k', FALSE, FALSE, FALSE", "t17"))
            ' An empty filter reads the first DataInfo row. Column 0 is its number, which links
            ' the addressee and reply rows below.
            Assert.True(RecordGet(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", "", n, "t18"))
            Dim no = dr2.GetInt32(0)
            Assert.True(DBClose(cn2, "t19") And DBOpen(cn2, "VelvoMex4", "t20"))
            ' u01 is the unread (ReadMark FALSE) addressee in section 0000, and u01 has a reply on
            ' the same notice.
            Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex4", "AddresseeInfo", "DataNo, UID, SCode, ReadMark, FirstReadDate, " &
                "LastReadDate, MailRequest_Reserve", $"{no}, 'u01', '0000', FALSE, '{Now}', '{Now}', FALSE", "t21"))
            Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex4", "ResponseInfo", "DataNo, UID, Name, ResponseDate, ResponseMessage, " &
                "ResponseAttachCount, MailRequest_Reserve, ConfirmFlag_Reserve", $"{no}, 'u01', 'Name u01', '{Format(Now)}', 'ok', 0, FALSE, FALSE", "t22"))
            Assert.True(DBClose(cn2, "t23"))
            ' The same reader on both sides is refused: each pass would rewrite the same notice again.
            Using a As New MsgBoxAnswer(Work(Of FormReaderChange)(Sub(f)
                                                                      f.txtExReader.Text = "u01"
                                                                      f.txtNewReader.Text = "u01"
                                                                      Post(f.ButtonChenge)
                                                                  End Sub), "OK", "戻る")
                Tab(m, "TabData").ButtonReaderChange.PerformClick()
                Assert.Equal(Msg103, a.Shown(1))
            End Using
            Using a As New MsgBoxAnswer(Work(Of FormReaderChange)(Sub(f)
                                                                      f.txtExReader.Text = "u01"
                                                                      f.txtNewReader.Text = "u02"
                                                                      Post(f.ButtonChenge)
                                                                  End Sub), "Yes", "OK", "戻る")
                Tab(m, "TabData").ButtonReaderChange.PerformClick()
                ' Msg36 is the change question answered Yes, and Msg114 is its result.
                Assert.Equal({Msg36, Msg114}, {a.Shown(1), a.Shown(2)})
            End Using
            ' Both the addressee row and the reply now belong to u02, with u02's section X000 and
            ' name.
            Assert.Equal(1, Rows("VelvoMex4", "AddresseeInfo", "UID = 'u02' AND SCode = 'X000'"))
            Assert.Equal(1, Rows("VelvoMex4", "ResponseInfo", "UID = 'u02' AND Name = 'Name u02'"))
            ' The log names the former reader as (section)UID.
            Assert.Equal(1, Rows("VelvoMex5", "LogFile", "LogCode = '1290' AND LogData1 = '(0000)u01'"))
        End Using
    End Sub

End Class
