Imports System.IO
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Self-service, through HTTP as a browser uses it: self-entry offered at log-in, the own profile from
' the menu, the password mailed after the right answer to the user's question.
Public Class SelfServiceTests
    Implements IClassFixture(Of WebHost)

    ''' <summary>
    ''' The shared host from the class fixture, so every test in this class works on the same
    ''' databases and settings.
    ''' </summary>
    Private ReadOnly W As WebHost

    Public Sub New(host As WebHost)
        W = host
    End Sub

    Private Class Page
        Public Url As String
        Public Html As String
    End Class

    ''' <summary>
    ''' The path comes from the response's own request, so when the server redirects, the path of
    ''' the page reached is recorded, not the one asked for; the tests use this to detect redirects.
    ''' </summary>
    Private Function Answer(r As HttpResponseMessage) As Page
        Return New Page With {.Url = r.RequestMessage.RequestUri.AbsolutePath, .Html = r.Content.ReadAsStringAsync().Result}
    End Function

    Private Function [Get](c As HttpClient, name As String) As Page
        Return Answer(c.GetAsync(W.BaseUrl & name).Result)
    End Function

    ' Posts the page's form back as its button does, with the given fields filled.
    Private Function Post(c As HttpClient, p As Page, button As String, ParamArray fields() As String) As Page
        ' A list rather than a dictionary keeps the fields in order, and a name may appear more
        ' than once.
        Dim form As New List(Of KeyValuePair(Of String, String))
        ' Scrapes only hidden inputs whose attributes appear in the order type, name, id, value,
        ' as the pages render them; the view state travels back this way.
        For Each m As Match In Regex.Matches(p.Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form.Add(New KeyValuePair(Of String, String)(m.Groups(1).Value, Net.WebUtility.HtmlDecode(m.Groups(2).Value)))
        Next
        For i = 0 To fields.Length - 1 Step 2
            ' Field IDs are prefixed with the content placeholder's naming container, so "txtUID"
            ' is posted as "ctl00$CPH$txtUID".
            form.Add(New KeyValuePair(Of String, String)("ctl00$CPH$" & fields(i), fields(i + 1)))
        Next
        ' The pressed button is identified by its name being present; the value "x" is arbitrary.
        form.Add(New KeyValuePair(Of String, String)("ctl00$CPH$" & button, "x"))
        ' Posts back to the path the page came from, relative to BaseUrl.
        Return Answer(c.PostAsync(W.BaseUrl & p.Url.TrimStart("/"c), New FormUrlEncodedContent(form)).Result)
    End Function

    Private Function LogIn(c As HttpClient, uid As String, pwd As String) As Page
        ' The start page, fetched afresh, carries the log-in form and its hidden fields.
        Return Post(c, [Get](c, ""), "ButtonLogin", "txtUID", uid, "txtPWD", pwd)
    End Function

    Private Function Enter(c As HttpClient, p As Page, uid As String, pwd As String, pwd2 As String, daddr As String) As Page
        Return Post(c, p, "ButtonEntry", "txtUID", uid, "txtPWD", pwd, "txtPWD2", pwd2, "txtName", "Self" & uid, "txtDAddr", daddr)
    End Function

    Private Function N(db As String, sql As String) As Integer
        Return CInt(W.Sql(db, sql))
    End Function

    Private Sub AddUser(uid As String, pwd As String, question As Integer, answerText As String, daddr As String)
        Dim d = Format(Now)
        ' An empty daddr or answerText is written as NULL rather than as an empty string, and
        ' question -1 is passed through unchanged, as for 200010 and 200021 below.
        W.Sql("VelvoMex2", "INSERT INTO UserInfo (EntryDate, UID, PWD, Name, Role, Kind, SCode, DOB, Addr, TelNo, Free, DAddr, RAddr, CloseMark, Closedate, Question, Answer, NRightFName, NRightColCode, IRightFName, IRightColCode, Reserve1, Reserve2, Reserve3) " &
              "values('" & d & "', '" & uid & "', '" & pwd & "', 'User" & uid & "', NULL, TRUE, '0000', -1, NULL, NULL, NULL, " & If(daddr = "", "NULL", "'" & daddr & "'") & ", NULL, FALSE, '" & d & "', " &
              question & ", " & If(answerText = "", "NULL", "'" & answerText & "'") & ", NULL, NULL, NULL, NULL, 0, FALSE, NULL)")
    End Sub

    <Fact>
    Sub SelfEntryOnlyWhileOnAndUnderTheUserCount()
        ' With self-entry off, the start page offers no link to it, and opening it directly is
        ' expected to end on the log-in page.
        W.Sql("VelvoMex1", "UPDATE ControlInfo SET SelfEntry = FALSE")
        Dim c = W.Client()
        Assert.DoesNotContain("VelvoMexSelfEntry.aspx", [Get](c, "").Html)
        Assert.Equal("/VelvoMexWebVersionLoginForUser.aspx", [Get](c, "VelvoMexSelfEntry.aspx").Url)

        W.Sql("VelvoMex1", "UPDATE ControlInfo SET SelfEntry = TRUE, UserInfoDAddr = TRUE")
        ' The Finally turns the DAddr requirement back off, because later tests share this host's
        ' settings.
        Try
            ' Opened straight from a new browser too.
            c = W.Client()
            Dim page = [Get](c, "VelvoMexSelfEntry.aspx")
            Assert.Contains("Orphan", page.Html)
            Assert.Contains("VelvoMexSelfEntry.aspx", [Get](c, "").Html)
            ' A field the settings require (DAddr), the password typed again, a UID already there.
            Assert.Contains("Msg2025", Enter(c, page, "200001", "pw1", "pw1", "").Html)
            ' Each refusal posts the same page, so every attempt starts from that page's original
            ' form state rather than the previous answer.
            Assert.Contains("Msg2026", Enter(c, page, "200001", "pw1", "pw2", "u1@example.com").Html)
            Assert.Contains("MsgE005", Enter(c, page, "000000", "pw1", "pw1", "u1@example.com").Html)
            ' 200001 is accepted once its earlier attempts have been refused; 307 then confirms
            ' its row was stored in section 0000 with Kind TRUE.
            Assert.Contains("Msg2034", Enter(c, page, "200001", "pw1", "pw1", "u1@example.com").Html)
            Assert.Equal("0000", W.Sql("VelvoMex2", "SELECT SCode FROM UserInfo WHERE UID = '200001' AND Kind = TRUE"))
            Assert.Equal("/VelvoMexMenu.aspx", LogIn(W.Client(), "200001", "pw1").Url)

            ' The licence's user count (evaluation mode: 3000, as 008 reads it) counts every UserInfo row.
            AddUser("bulk", "x", -1, "", "")
            ' Each INSERT … SELECT doubles the 'bulk' rows: 1 row becomes 2^12 = 4096 after twelve
            ' passes, more than the 3000 the count allows.
            For i = 1 To 12
                W.Sql("VelvoMex2", "INSERT INTO UserInfo SELECT * FROM UserInfo WHERE UID = 'bulk'")
            Next
            Try
                Assert.Contains("Msg2033", Enter(c, page, "200002", "pw2", "pw2", "u2@example.com").Html)
            Finally
                ' Deleting every 'bulk' row restores the user count even if the assertion failed.
                W.Sql("VelvoMex2", "DELETE FROM UserInfo WHERE UID = 'bulk'")
            End Try
            Assert.Equal(0, N("VelvoMex2", "SELECT COUNT(*) FROM UserInfo WHERE UID = '200002'"))
        Finally
            W.Sql("VelvoMex1", "UPDATE ControlInfo SET UserInfoDAddr = FALSE")
        End Try
    End Sub

    <Fact>
    Sub ChangedPasswordLogsIn()
        AddUser("200010", "old10", -1, "", "")
        W.Sql("VelvoMex1", "UPDATE ControlInfo SET LogPWDChange = TRUE, LogDAddrChange = TRUE")
        Dim c = W.Client()
        ' After log-in, the menu is expected to link to the own-profile page.
        Assert.Contains("VelvoMexSelfInfo.aspx", LogIn(c, "200010", "old10").Html)
        Dim page = [Get](c, "VelvoMexSelfInfo.aspx")
        Assert.Contains("value=""User200010""", page.Html)
        Assert.Contains("Msg2026", Post(c, page, "ButtonUpdate", "txtPWD", "new10", "txtPWD2", "new11", "txtName", "User200010").Html)
        ' Both refusals leave the stored password unchanged, which 336 checks before the valid
        ' update.
        Assert.Contains("Msg2025", Post(c, page, "ButtonUpdate", "txtPWD", "new10", "txtPWD2", "new10", "txtName", "").Html)
        Assert.Equal("old10", W.Sql("VelvoMex2", "SELECT PWD FROM UserInfo WHERE UID = '200010'"))
        Assert.Contains("Msg2034", Post(c, page, "ButtonUpdate", "txtPWD", "new10", "txtPWD2", "new10", "txtName", "User200010", "txtDAddr", "u10@example.com").Html)
        Assert.Equal("new10", W.Sql("VelvoMex2", "SELECT PWD FROM UserInfo WHERE UID = '200010'"))
        ' Each change is logged by its switch: password (2003), delivery address (2005, old and new).
        Assert.Equal(1, N("VelvoMex5", "SELECT COUNT(*) FROM LogFile WHERE LogCode = '2003' AND UID = '200010'"))
        Assert.Equal("u10@example.com", W.Sql("VelvoMex5", "SELECT LogData3 FROM LogFile WHERE LogCode = '2005' AND UID = '200010'"))
        ' Only the switches set above are expected to log; no 2008 entry should appear for this
        ' user.
        Assert.Equal(0, N("VelvoMex5", "SELECT COUNT(*) FROM LogFile WHERE LogCode = '2008' AND UID = '200010'"))

        ' Logging out from the menu must reach the logout page before the old password is tried
        ' again.
        Assert.Equal("/VelvoMexLogout.aspx", Post(c, [Get](c, "VelvoMexMenu.aspx"), "ButtonLogout").Url)
        Assert.Contains("Msg2009", LogIn(c, "200010", "old10").Html)
        Assert.Equal("/VelvoMexMenu.aspx", LogIn(c, "200010", "new10").Url)
    End Sub

    <Fact>
    Sub PasswordMailedAfterTheRightAnswer()
        Dim box = Path.Combine(W.Root, "mail")
        ' Starts a local SMTP receiver script with sh on port 25, storing mail under box; it is
        ' killed in the Finally.
        Dim smtp = Process.Start(New ProcessStartInfo("sh", """" & Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../009_VelvoMexMSnd/smtp.sh")) & """ 25 """ & box & """") With {.UseShellExecute = False})
        Try
            ' Polls up to 100 times, 100 ms apart (about ten seconds), until a TCP connection to
            ' port 25 succeeds; if none succeeds, the test goes on and fails at the mail checks.
            For i = 1 To 100
                Try
                    Using t As New Net.Sockets.TcpClient("127.0.0.1", 25)
                    End Using
                    Exit For
                Catch ex As Net.Sockets.SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            ' ControlInfo's SMTPServer and SenderAddr, which 008 FormMailNotice sets.
            W.Sql("VelvoMex1", "UPDATE ControlInfo SET SMTPServer = '127.0.0.1', SenderAddr = 'admin@example.com'")
            ' 200020 has question 1 with answer "Tama"; 200021 has no question set.
            AddUser("200020", "secret20", 1, "Tama", "u20@example.com")
            AddUser("200021", "secret21", -1, "", "u21@example.com")
            Dim c = W.Client()
            Dim start = [Get](c, "")
            ' 369–371 cover a user without a question, a wrong answer and a wrong question; none
            ' of them may send mail, which 372 checks.
            Assert.Contains("Msg2023", Post(c, start, "ButtonPWDSend", "txtUID", "200021", "DDLQuestion", "1", "txtAnswer", "Tama").Html)
            Assert.Contains("Msg2004", Post(c, start, "ButtonPWDSend", "txtUID", "200020", "DDLQuestion", "1", "txtAnswer", "Pochi").Html)
            Assert.Contains("Msg2004", Post(c, start, "ButtonPWDSend", "txtUID", "200020", "DDLQuestion", "2", "txtAnswer", "Tama").Html)
            Assert.Empty(Mails(box))
            Assert.Contains("Msg2002", Post(c, start, "ButtonPWDSend", "txtUID", "200020", "DDLQuestion", "1", "txtAnswer", "Tama").Html)
            ' The right answer must produce exactly one mail, to the user's delivery address,
            ' holding the password.
            Dim m = Assert.Single(Mails(box))
            Assert.Contains("To: <u20@example.com>", m)
            Assert.Contains("あなたのパスワードはsecret20です。", m)

            ' A password change mails the old and the new password.
            LogIn(c, "200020", "secret20")
            Dim page = [Get](c, "VelvoMexSelfInfo.aspx")
            Assert.Contains("Msg2034", Post(c, page, "ButtonUpdate", "txtPWD", "secret22", "txtPWD2", "secret22", "txtName", "User200020", "txtDAddr", "u20@example.com", "txtAnswer", "Tama").Html)
            ' A predicate is used because the mailbox now also holds the earlier reminder mail.
            Assert.Contains(Mails(box), Function(x) x.Contains("あなたのパスワードはsecret20からsecret22に変更されました。"))

            W.Sql("VelvoMex1", "UPDATE ControlInfo SET SMTPServer = ''")
            ' With SMTPServer blank, the reminder must be refused; a fresh client posts the start
            ' page's saved form.
            Assert.Contains("Msg2024", Post(W.Client(), start, "ButtonPWDSend", "txtUID", "200020", "DDLQuestion", "1", "txtAnswer", "Tama").Html)
        Finally
            smtp.Kill()
        End Try
    End Sub

    ' The mails the server stored, each decoded as sent (iso-2022-jp).
    Private Shared Function Mails(box As String) As List(Of String)
        Dim list As New List(Of String)
        ' The receiver keeps delivered mail as files under box/new; until one arrives the folder
        ' may not exist, so the list is then empty.
        If Directory.Exists(Path.Combine(box, "new")) Then
            For Each f In Directory.GetFiles(Path.Combine(box, "new"))
                list.Add(Text.Encoding.GetEncoding(50220).GetString(File.ReadAllBytes(f)))
            Next
        End If
        Return list
    End Function
End Class
