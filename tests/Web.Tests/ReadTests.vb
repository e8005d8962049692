Imports System.IO
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Receiving, through HTTP as a browser uses it: the received list (W5) and the read detail with its
' downloads and replies (W6). Notices are stored the way VelvoMexNew's SendProcess stores them.
Public Class ReadTests
    Implements IClassFixture(Of WebHost)

    Private ReadOnly W As WebHost

    Public Sub New(host As WebHost)
        W = host
        W.Sql("VelvoMex1", "UPDATE ControlInfo SET MailNotice = TRUE, LogRead = TRUE, LogAttachSave = TRUE, LogResponse = TRUE, LogAttachResponse = TRUE")
        W.Sql("VelvoMex2", "UPDATE UserInfo SET RAddr = 'admin@example.com' WHERE UID = '000000'")
    End Sub

    Private Class Page
        Public Url As String
        Public Html As String
        Public Disposition As String    ' the Content-Disposition header of a download
    End Class

    Private Function Answer(r As HttpResponseMessage) As Page
        Return New Page With {.Url = r.RequestMessage.RequestUri.AbsolutePath, .Html = r.Content.ReadAsStringAsync().Result,
                              .Disposition = CStr(r.Content.Headers.ContentDisposition?.ToString())}
    End Function

    Private Function [Get](c As HttpClient, name As String) As Page
        Return Answer(c.GetAsync(W.BaseUrl & name).Result)
    End Function

    ' Posts the page's form back: its hidden fields, the given fields ("__X" as named, others in the
    ' content place holder), the button (if any) and a file picked in FileResAttach (if any).
    Private Function Post(c As HttpClient, p As Page, button As String, fields() As String, Optional fileName As String = Nothing) As Page
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(p.Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form(m.Groups(1).Value) = Net.WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For i = 0 To fields.Length - 1 Step 2
            form(If(fields(i).StartsWith("__"), "", "ctl00$CPH$") & fields(i)) = fields(i + 1)
        Next
        If button IsNot Nothing Then form("ctl00$CPH$" & button) = "x"
        Dim body As New MultipartFormDataContent()
        For Each kv In form
            body.Add(New StringContent(kv.Value), kv.Key)
        Next
        If fileName IsNot Nothing Then body.Add(New ByteArrayContent(Text.Encoding.UTF8.GetBytes("reply " & fileName)), "ctl00$CPH$FileResAttach", fileName)
        Return Answer(c.PostAsync(W.BaseUrl & p.Url.TrimStart("/"c), body).Result)
    End Function

    ' Clicks a grid button (a ButtonField posts back through the grid) in the row that shows rowText.
    Private Function Click(c As HttpClient, p As Page, rowText As String, command As String) As Page
        Dim row = Regex.Matches(p.Html, "<tr.*?</tr>", RegexOptions.Singleline).Cast(Of Match)().First(Function(r) r.Value.Contains(rowText)).Value
        Dim m = Regex.Match(Net.WebUtility.HtmlDecode(row), "__doPostBack\('([^']*)','(" & command & "\$\d+)'\)")
        Return Post(c, p, Nothing, {"__EVENTTARGET", m.Groups(1).Value, "__EVENTARGUMENT", m.Groups(2).Value})
    End Function

    Private Function LogIn(c As HttpClient, uid As String) As Page
        Return Post(c, [Get](c, ""), "ButtonLogin", {"txtUID", uid, "txtPWD", If(uid = "000000", "VelvoMex", "pw" & uid)})
    End Function

    Private Function N(db As String, sql As String) As Integer
        Return CInt(W.Sql(db, sql))
    End Function

    Private Sub AddUser(uid As String)
        Dim d = Format(Now)
        W.Sql("VelvoMex2", "INSERT INTO UserInfo (EntryDate, UID, PWD, Name, Role, Kind, SCode, DOB, Addr, TelNo, Free, DAddr, RAddr, CloseMark, Closedate, Question, Answer, NRightFName, NRightColCode, IRightFName, IRightColCode, Reserve1, Reserve2, Reserve3) " &
              "values('" & d & "', '" & uid & "', 'pw" & uid & "', 'Reader" & uid & "', NULL, FALSE, '0000', 0, NULL, NULL, NULL, NULL, NULL, FALSE, '" & d & "', 0, NULL, NULL, NULL, NULL, NULL, 0, FALSE, NULL)")
    End Sub

    ' A notice from the admin to uid, as SendProcess writes it: DataInfo, then S/RAttachFile rows and
    ' their files under SAttachSave\DataNo and RAttachSave\DataNo, then the AddresseeInfo row.
    Private Function Send(uid As String, subject As String, Optional flag As Integer = 2, Optional sread As Integer = -1, Optional eread As Integer = 10, Optional withFiles As Boolean = True, Optional from As String = "000000") As Integer
        Dim key = subject & "_" & from
        W.Sql("VelvoMex3", "INSERT INTO DataInfo (Subject, UID, Name, SenderName, SendingDate, Message, SRead, ERead, WarnningDate, ResPonseFlag, AttachCount, RAtachCount, DelMark, InfiniteRead, ReReadK, NonSave, MailRequest, MailNotice) values('" &
              subject & "', '" & from & "', 'InitialAdmin', 'InitialAdmin', '" & Format(Now) & "', 'text of " & subject & "', '" & Format(Today.AddDays(sread)) & "', '" & Format(Today.AddDays(eread)) & "', '" &
              Format(Today.AddDays(eread - 5)) & "', " & flag & ", " & If(withFiles, "1, 1", "0, 0") & ", FALSE, FALSE, '" & key & "', FALSE, TRUE, TRUE)")
        Dim no = N("VelvoMex3", "SELECT DataNo FROM DataInfo WHERE ReReadK = '" & key & "'")
        If withFiles Then
            For Each kind In {"SAttach", "RAttach"}
                W.Sql("VelvoMex3", "INSERT INTO " & kind & "File (DataNo, FName) values(" & no & ", '" & kind & ".txt')")
                Directory.CreateDirectory(Path.Combine(W.DBPath, kind & "Save", no.ToString()))
                File.WriteAllText(Path.Combine(W.DBPath, kind & "Save", no.ToString(), kind & ".txt"), kind & " of " & subject)
            Next
        End If
        W.Sql("VelvoMex4", "INSERT INTO AddresseeInfo (DataNo, UID, SCode, ReadMark, FirstReadDate, LastReadDate, MailRequest_Reserve) values(" & no & ", '" & uid & "', '0000', FALSE, '" & Now.ToString() & "', '" & Now.ToString() & "', FALSE)")
        Return no
    End Function

    <Fact>
    Sub OpenDownloadAndAnswerWithFile()
        AddUser("100001")
        Dim no = Send("100001", "Notice1")
        Dim c = W.Client()
        LogIn(c, "100001")
        Dim list = [Get](c, "VelvoMexReadList.aspx")
        Assert.Contains("Notice1", list.Html)

        Dim detail = Click(c, list, "Notice1", "Detail")
        Assert.Equal("/VelvoMexReadDetail.aspx", detail.Url)
        Assert.Contains("text of Notice1", detail.Html)
        Assert.Equal(1, N("VelvoMex4", "SELECT COUNT(*) FROM AddresseeInfo WHERE DataNo = " & no & " AND ReadMark = TRUE"))
        Assert.Equal(1, N("VelvoMex5", "SELECT COUNT(*) FROM LogFile WHERE LogCode = '4001' AND UID = '100001'"))

        ' The sent file and the reply template download under their own names, with nothing after them.
        For Each kind In {"SAttach", "RAttach"}
            Dim got = Post(c, detail, "Button" & kind.TrimStart("S"c) & "Save", {})
            Assert.Equal(kind & " of Notice1", got.Html)
            Assert.Equal("attachment; filename=" & kind & ".txt", got.Disposition)
        Next

        detail = Post(c, detail, "ButtonResAttach", {}, "answer.txt")
        Assert.Contains("answer.txt</option>", detail.Html)
        detail = Post(c, detail, "ButtonResponse", {"txtResponse", "my answer"})
        Assert.Contains("Msg3050", detail.Html)

        Dim resNo = N("VelvoMex4", "SELECT ResponseNo FROM ResponseInfo WHERE DataNo = " & no & " AND UID = '100001'")
        Assert.Equal("my answer", W.Sql("VelvoMex4", "SELECT ResponseMessage FROM ResponseInfo WHERE ResponseNo = " & resNo))
        Assert.Equal("answer.txt", W.Sql("VelvoMex4", "SELECT FName FROM ResponseAttachFile WHERE ResponseNo = " & resNo))
        Assert.Equal("reply answer.txt", File.ReadAllText(Path.Combine(W.DBPath, "ResAttachFile", resNo.ToString(), "answer.txt")))
        Assert.Equal(1, N("VelvoMex8", "SELECT COUNT(*) FROM MailQueue WHERE Kind = '伝達情報返信' AND RAddr = 'admin@example.com' AND DataNo = " & no))
        ' A reply with files is logged as one (kind LogAttachResponse, code 4005) with the file names.
        Assert.Equal("answer.txt", W.Sql("VelvoMex5", "SELECT LogData3 FROM LogFile WHERE LogCode = '4005' AND UID = '100001'"))

        ' OK goes back to the list, which shows the notice read and answered.
        list = Post(c, detail, "ButtonOK", {})
        Assert.Equal("/VelvoMexReadList.aspx", list.Url)
        Assert.Contains("返信済", list.Html)

        ' The sender's detail shows the read and the reply, its text and its file.
        Dim sender = W.Client()
        LogIn(sender, "000000")
        Dim sent = Click(sender, [Get](sender, "VelvoMexSendList.aspx"), "Notice1", "DetailDisp")
        Assert.Matches("(?s)Reader100001.*" & Today.Year, sent.Html)
        Assert.Contains("my answer", Click(sender, sent, "Reader100001", "Message").Html)
        Assert.Contains("answer.txt", Click(sender, sent, "Reader100001", "ResSave").Html)
    End Sub
    <Fact>
    Sub ListShowsOpenNoticesSortThenOpen()
        W.Sql("VelvoMex1", "UPDATE ControlInfo SET ExpireDateDisp = TRUE")
        AddUser("100002")
        Send("100002", "S-c", eread:=20)
        Send("100002", "S-a", eread:=3)
        Send("100002", "S-b", eread:=-1)
        Send("100002", "S-later", sread:=1)
        ' Read, and open to its last day, today: still listed.
        W.Sql("VelvoMex4", "UPDATE AddresseeInfo SET ReadMark = TRUE WHERE DataNo = " & Send("100002", "S-today", eread:=0))
        Send("000000", "S-own", from:="100002")
        Dim c = W.Client()
        LogIn(c, "100002")
        Assert.Contains("S-own", [Get](c, "VelvoMexSendList.aspx").Html)
        Dim list = [Get](c, "VelvoMexReadList.aspx")
        ' Not yet open: left out. Expired and unread: shown (ExpireDateDisp), first by end date.
        Assert.DoesNotContain("S-later", list.Html)
        Assert.Contains("S-today", list.Html)
        Assert.Matches("(?s)S-b.*期限切れ.*S-a.*S-c", list.Html)
        Assert.Contains("Msg3059", Click(c, list, "S-b", "Detail").Html)

        list = Post(c, list, "ButtonSort", {"RBLSort", "0", "RBLOrder", "0"})
        Assert.Matches("(?s)S-c.*S-b.*S-a", list.Html)
        Assert.Contains("text of S-c", Click(c, list, "S-c", "Detail").Html)
        ' The sorted list stays the received one: the sent list (back in the browser) still opens.
        Assert.Contains("S-own", [Get](c, "VelvoMexSendList.aspx").Html)
    End Sub

    <Fact>
    Sub ReplaceAnEarlierReplyWithoutFiles()
        ' An earlier reply with text alone (as made when ResAttachNeed is not "Y"), the notice read.
        AddUser("100003")
        Dim no = Send("100003", "Notice3", withFiles:=False)
        W.Sql("VelvoMex4", "UPDATE AddresseeInfo SET ReadMark = TRUE WHERE DataNo = " & no)
        W.Sql("VelvoMex4", "INSERT INTO ResponseInfo (DataNo, UID, Name, ResponseDate, ResponseMessage, ResponseAttachCount, MailRequest_Reserve, ConfirmFlag_Reserve) values(" &
              no & ", '100003', 'Reader100003', '" & Format(Now) & "', 'old answer', 0, FALSE, FALSE)")
        Dim c = W.Client()
        LogIn(c, "100003")
        Dim detail = Click(c, [Get](c, "VelvoMexReadList.aspx"), "Notice3", "Detail")
        Assert.Contains("old answer", detail.Html)
        detail = Post(c, detail, "ButtonResAttach", {}, "new.txt")
        Assert.Contains("Msg3050", Post(c, detail, "ButtonResponse", {"txtResponse", "new answer"}).Html)

        Assert.Equal(1, N("VelvoMex4", "SELECT COUNT(*) FROM ResponseInfo WHERE DataNo = " & no))
        Dim resNo = N("VelvoMex4", "SELECT ResponseNo FROM ResponseInfo WHERE DataNo = " & no)
        Assert.Equal("new answer", W.Sql("VelvoMex4", "SELECT ResponseMessage FROM ResponseInfo WHERE ResponseNo = " & resNo))
        Assert.Equal("reply new.txt", File.ReadAllText(Path.Combine(W.DBPath, "ResAttachFile", resNo.ToString(), "new.txt")))
    End Sub

    <Fact>
    Sub ReplyRefusals()
        AddUser("100004")
        Send("100004", "Simple", flag:=1, withFiles:=False)
        Send("100004", "WithFile", eread:=11)
        Dim c = W.Client()
        LogIn(c, "100004")
        ' A simple reply needs text (3051); a reply by file needs a file (3053, ResAttachNeed "Y").
        Dim detail = Click(c, [Get](c, "VelvoMexReadList.aspx"), "Simple", "Detail")
        detail = Post(c, detail, "ButtonResponse", {"txtResponse", ""})
        Assert.Contains("Msg3051", detail.Html)
        detail = Click(c, Post(c, Post(c, detail, "ButtonOK", {}), "ButtonReturn", {}), "WithFile", "Detail")
        detail = Post(c, detail, "ButtonResponse", {"txtResponse", "text"})
        Assert.Contains("Msg3053", detail.Html)
        ' The requester has left (3060).
        W.Sql("VelvoMex2", "UPDATE UserInfo SET CloseMark = TRUE WHERE UID = '000000'")
        Try
            detail = Post(c, Post(c, detail, "ButtonOK", {}), "ButtonResponse", {"txtResponse", "text"})
            Assert.Contains("Msg3060", detail.Html)
        Finally
            W.Sql("VelvoMex2", "UPDATE UserInfo SET CloseMark = FALSE WHERE UID = '000000'")
        End Try
        Assert.Equal(0, N("VelvoMex4", "SELECT COUNT(*) FROM ResponseInfo WHERE UID = '100004'"))

        ' The requester cannot be read: the reply stops at the error page, nothing is stored.
        detail = Post(c, detail, "ButtonOK", {})
        W.Sql("VelvoMex2", "ALTER TABLE UserInfo RENAME TO UserInfoAway")
        Try
            Assert.Equal("/OtherError.aspx", Post(c, detail, "ButtonResponse", {"txtResponse", "text"}).Url)
        Finally
            W.Sql("VelvoMex2", "ALTER TABLE UserInfoAway RENAME TO UserInfo")
        End Try
        Assert.Equal(0, N("VelvoMex4", "SELECT COUNT(*) FROM ResponseInfo WHERE UID = '100004'"))
    End Sub
End Class
