Imports System.IO
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' The sender's pages through HTTP as a browser uses them: compose (addressees, a file), send, the sent
' list and detail; delete with the cancel mail; the refusals.
Public MustInherit Class SendPages
    Protected ReadOnly W As WebHost

    Protected Sub New(host As WebHost)
        W = host
        If CInt(W.Sql("VelvoMex2", "SELECT COUNT(*) FROM UserInfo WHERE UID = 'u1'")) = 0 Then
            For Each u In {"u1", "u2"}
                W.Sql("VelvoMex2", "INSERT INTO UserInfo SELECT EntryDate, '" & u & "', PWD, 'User-" & u & "', Role, Kind, SCode, DOB, Addr, TelNo, Free, '" & u & "@example.org', RAddr, " &
                      "CloseMark, Closedate, Question, Answer, NRightFName, NRightColCode, IRightFName, IRightColCode, Reserve1, Reserve2, Reserve3 FROM UserInfo WHERE UID = '000000'")
            Next
            W.Sql("VelvoMex1", "UPDATE ControlInfo SET MailNotice = TRUE, LogSend = TRUE")
        End If
    End Sub

    Protected Class Page
        Public Url As String
        Public Html As String
        Public Disposition As String    ' the Content-Disposition header of a download
    End Class

    Protected Function Load(r As HttpResponseMessage) As Page
        Return New Page With {.Url = r.RequestMessage.RequestUri.AbsolutePath, .Html = r.Content.ReadAsStringAsync().Result,
                              .Disposition = CStr(r.Content.Headers.ContentDisposition?.ToString())}
    End Function

    Protected Function [Get](c As HttpClient, name As String) As Page
        Return Load(c.GetAsync(W.BaseUrl & name).Result)
    End Function

    Private Shared Function Attr(tag As String, name As String) As String
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, Net.WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ' The form as a browser sends it: hidden and text inputs, ticked boxes, chosen options, text areas;
    ' then the given fields (page control IDs, or full names with "$" or "__"), and the pressed button.
    Protected Function Form(p As Page, button As String, fields() As String) As List(Of KeyValuePair(Of String, String))
        Dim f As New List(Of KeyValuePair(Of String, String))
        For Each m As Match In Regex.Matches(p.Html, "<input[^>]*>")
            Dim type = If(Attr(m.Value, "type"), "text"), name = Attr(m.Value, "name")
            If name Is Nothing OrElse type = "submit" OrElse type = "button" OrElse type = "file" OrElse Attr(m.Value, "disabled") IsNot Nothing Then Continue For
            If (type = "radio" OrElse type = "checkbox") AndAlso Attr(m.Value, "checked") Is Nothing Then Continue For
            f.Add(New KeyValuePair(Of String, String)(name, If(Attr(m.Value, "value"), "on")))
        Next
        For Each m As Match In Regex.Matches(p.Html, "<select[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim o = Regex.Match(m.Groups(1).Value, "<option selected=""selected""[^>]*>")
            If Not o.Success Then o = Regex.Match(m.Groups(1).Value, "<option[^>]*>")
            If o.Success Then f.Add(New KeyValuePair(Of String, String)(Attr(m.Value.Substring(0, m.Value.IndexOf(">") + 1), "name"), Attr(o.Value, "value")))
        Next
        For Each m As Match In Regex.Matches(p.Html, "<textarea[^>]*name=""([^""]+)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            f.Add(New KeyValuePair(Of String, String)(m.Groups(1).Value, Net.WebUtility.HtmlDecode(m.Groups(2).Value)))
        Next
        Dim full = Function(n As String) If(n.Contains("$") OrElse n.StartsWith("__"), n, "ctl00$CPH$" & n)
        For i = 0 To fields.Length - 1 Step 2
            Dim key = full(fields(i))
            f.RemoveAll(Function(kv) kv.Key = key)
            f.Add(New KeyValuePair(Of String, String)(key, fields(i + 1)))
        Next
        If button <> "" Then f.Add(New KeyValuePair(Of String, String)(full(button), "x"))
        Return f
    End Function

    Protected Function Post(c As HttpClient, p As Page, button As String, ParamArray fields() As String) As Page
        Return Load(c.PostAsync(W.BaseUrl & p.Url.TrimStart("/"c), New FormUrlEncodedContent(Form(p, button, fields))).Result)
    End Function

    ' Posts the form as multipart with one file in the given file input.
    Protected Function Upload(c As HttpClient, p As Page, button As String, input As String, fileName As String, content As String) As Page
        Dim body As New MultipartFormDataContent()
        For Each kv In Form(p, button, {})
            body.Add(New StringContent(kv.Value), """" & kv.Key & """")
        Next
        body.Add(New ByteArrayContent(Text.Encoding.UTF8.GetBytes(content)), """ctl00$CPH$" & input & """", """" & fileName & """")
        Return Load(c.PostAsync(W.BaseUrl & p.Url.TrimStart("/"c), body).Result)
    End Function

    ' The postback of a grid button (by its text) in the row whose text holds rowText.
    Protected Shared Function GridButton(p As Page, rowText As String, text As String) As String()
        For Each row As Match In Regex.Matches(p.Html, "<tr.*?</tr>", RegexOptions.Singleline)
            If Not row.Value.Contains(rowText) Then Continue For
            For Each m As Match In Regex.Matches(row.Value, "<input[^>]*>")
                Dim a = Regex.Match(If(Attr(m.Value, "onclick"), ""), "__doPostBack\('([^']*)','([^']*)'\)")
                If Attr(m.Value, "value") = text Then Return {"__EVENTTARGET", a.Groups(1).Value, "__EVENTARGUMENT", a.Groups(2).Value}
            Next
        Next
        Throw New Exception("no " & text & " button in the row of " & rowText)
    End Function

    Protected Function LogIn(c As HttpClient) As Page
        W.Sql("VelvoMex6", "DELETE FROM UserWorkTable")
        Dim menu = Post(c, [Get](c, ""), "ButtonLogin", "txtUID", "000000", "txtPWD", "VelvoMex")
        Assert.Equal("/VelvoMexMenu.aspx", menu.Url)
        Return menu
    End Function

    ' The compose page after log-in, the sent list and ButtonNew.
    Protected Function Compose(c As HttpClient) As Page
        LogIn(c)
        Dim page = Post(c, [Get](c, "VelvoMexSendList.aspx"), "ButtonNew")
        Assert.Equal("/VelvoMexNew.aspx", page.Url)
        Return page
    End Function

    ' Chooses the given users of section 0000 on the addressee page and comes back to compose.
    Protected Function Choose(c As HttpClient, page As Page, names() As String, ParamArray fields() As String) As Page
        page = Post(c, page, "ButtonAddressee", fields)
        Assert.Equal("/VelvoMexAddressee.aspx", page.Url)
        page = Post(c, page, "ButtonSection", "DDLSection", "0000")
        Dim ticks As New List(Of String)
        For Each m As Match In Regex.Matches(page.Html, "<input[^>]*type=""checkbox""[^>]*>\s*<label[^>]*>([^<]*)</label>")
            If names.Any(Function(n) m.Groups(1).Value.EndsWith(n)) Then ticks.AddRange({Attr(m.Value, "name"), Attr(m.Value, "value")})
        Next
        Assert.Equal(names.Length * 2, ticks.Count)
        page = Post(c, page, "ButtonOK", ticks.ToArray())
        Assert.Equal("/VelvoMexNew.aspx", page.Url)
        Return page
    End Function

    ' Composes and sends a notice with subject to u1 and u2, with a file (large enough to be buffered on disk)
    ' and a reply template, reply by file, mail notice on.
    Protected Function Send(c As HttpClient, subject As String) As Page
        Dim page = Compose(c)
        page = Choose(c, page, {"User-u1", "User-u2"}, "txtSubject", subject, "RBMailNotice", "0", "RBResponseMethod", "2")
        Assert.Contains(subject, page.Html)
        page = Upload(c, page, "ButtonSAttach", "FileAttach", "a.txt", "hello " & subject & New String("x"c, 300000))
        page = Upload(c, page, "ButtonRAttach", "FileRAttach", "t.txt", "template")
        Assert.Contains("a.txt", page.Html)
        Assert.Contains("t.txt", page.Html)
        ' The program keys a send by its second and the user: one send per second.
        Threading.Thread.Sleep(1000)
        Return Post(c, page, "ButtonSend", "txtMessage", "body of " & subject)
    End Function

    Protected Function DataNo(subject As String) As Integer
        Return CInt(W.Sql("VelvoMex3", "SELECT DataNo FROM DataInfo WHERE Subject = '" & subject & "'"))
    End Function

End Class

Public Class SendTests
    Inherits SendPages
    Implements IClassFixture(Of WebHost)

    Public Sub New(host As WebHost)
        MyBase.New(host)
    End Sub

    <Fact>
    Sub SendWithTwoAddresseesAndAFileThenListAndDetailShowIt()
        Dim c = W.Client()
        Dim page = Send(c, "Notice1")
        Assert.Contains("Msg3030", page.Html)
        Dim no = DataNo("Notice1")
        Assert.Equal(2, CInt(W.Sql("VelvoMex4", "SELECT COUNT(*) FROM AddresseeInfo WHERE DataNo = " & no)))
        Assert.Equal(1, CInt(W.Sql("VelvoMex3", "SELECT COUNT(*) FROM SAttachFile WHERE DataNo = " & no & " AND FName = 'a.txt'")))
        Assert.Equal(2, CInt(W.Sql("VelvoMex8", "SELECT COUNT(*) FROM MailQueue WHERE DataNo = " & no & " AND Kind = '伝達情報送信'")))
        Assert.StartsWith("hello Notice1x", File.ReadAllText(Path.Combine(W.DBPath, "SAttachSave", no.ToString(), "a.txt")))
        Assert.Equal("template", File.ReadAllText(Path.Combine(W.DBPath, "RAttachSave", no.ToString(), "t.txt")))
        Assert.Equal(no.ToString(), W.Sql("VelvoMex5", "SELECT LogData1 FROM LogFile WHERE LogCode = '3001' AND LogData2 = 'Notice1'"))

        ' Two replies, each with a file; u1 has read it.
        W.Sql("VelvoMex4", "UPDATE AddresseeInfo SET ReadMark = TRUE WHERE UID = 'u1' AND DataNo = " & no)
        For Each u In {"u1", "u2"}
            W.Sql("VelvoMex4", "INSERT INTO ResponseInfo (DataNo, UID, Name, ResponseDate, ResponseMessage, ResponseAttachCount) VALUES (" & no & ", '" & u & "', 'User-" & u & "', '" & Format(Now) & "', 'reply of " & u & ", in full', 1)")
            Dim rno = CInt(W.Sql("VelvoMex4", "SELECT ResponseNo FROM ResponseInfo WHERE UID = '" & u & "' AND DataNo = " & no))
            W.Sql("VelvoMex4", "INSERT INTO ResponseAttachFile (ResponseNo, FName) VALUES (" & rno & ", 'r-" & u & ".txt')")
            Directory.CreateDirectory(Path.Combine(W.DBPath, "ResAttachFile", rno.ToString()))
            File.WriteAllText(Path.Combine(W.DBPath, "ResAttachFile", rno.ToString(), "r-" & u & ".txt"), "file of " & u)
        Next

        ' OK after the send, back to the list: the notice is there; its detail.
        page = Post(c, Post(c, page, "ButtonOK"), "ButtonReturn")
        Assert.Equal("/VelvoMexSendList.aspx", page.Url)
        Assert.Contains("Notice1", page.Html)
        page = Post(c, page, "", GridButton(page, "Notice1", "詳細"))
        Assert.Equal("/VelvoMexSendDetail.aspx", page.Url)
        Assert.Contains("User-u1", page.Html)
        Assert.Contains("User-u2", page.Html)
        Assert.Contains("未読", page.Html)
        Assert.Contains("a.txt", page.Html)
        Assert.Contains("body of Notice1", page.Html)

        ' Reply text shown and closed.
        Dim shown = Post(c, page, "", GridButton(page, "User-u1", "返信文"))
        Assert.Contains("reply of u1", shown.Html)
        Assert.DoesNotContain("reply of u1", Post(c, shown, "ButtonClose").Html)
        ' The second responder's file is listed and downloaded under its own name, with nothing after it.
        Dim files = Post(c, page, "", GridButton(page, "User-u2", "返信添付"))
        Assert.Contains("r-u2.txt", files.Html)
        Dim got = Post(c, files, "ButtonResSave")
        Assert.Equal("file of u2", got.Html)
        Assert.Equal("attachment; filename=r-u2.txt", got.Disposition)
        ' The CSV export.
        Dim csv = c.PostAsync(W.BaseUrl & "VelvoMexSendDetail.aspx", New FormUrlEncodedContent(Form(page, "ButtonSave", {}))).Result
        Dim csvText = Text.Encoding.GetEncoding("Shift-JIS").GetString(csv.Content.ReadAsByteArrayAsync().Result)
        Assert.Contains("Subject,Notice1", csvText)
        Assert.Contains(",""reply of u1, in full"",", csvText)
        Assert.Contains("警告開示日,", csvText)
    End Sub

    ' Send rights on, per section: the right file of the user's section 0000 (UTF-8 without a mark, the platform's
    ' encoding under Mono, as 004 checks it) lets its column 送信 send to 0000 only; a right file that cannot be read
    ' gives no right (Msg3048).
    <Fact>
    Sub SendRightsComeFromTheRightFile()
        File.WriteAllText(Path.Combine(W.DBPath, "rights.csv"), "#CODE,送信" & vbCrLf & "0000,○" & vbCrLf & "X000," & vbCrLf)
        W.Sql("VelvoMex1", "UPDATE ControlInfo SET AllRight = TRUE, IndRight = TRUE, RightMethod = TRUE")
        Try
            For Each f In {"rights.csv", "missing.csv"}
                W.Sql("VelvoMex2", "UPDATE IndSectionInfo SET IRightFName = '" & f & "', IRightColCode = '送信' WHERE SCode = '0000'")
                Dim c = W.Client()
                Dim page = Post(c, Compose(c), "ButtonAddressee")
                If f = "rights.csv" Then
                    Assert.Contains("Msg3046", Post(c, page, "ButtonSection", "DDLSection", "X000").Html)
                    Assert.Contains("User-u1", Post(c, page, "ButtonSection", "DDLSection", "0000").Html)
                Else
                    Assert.Contains("Msg3048", Post(c, page, "ButtonSection", "DDLSection", "0000").Html)
                End If
            Next
        Finally
            W.Sql("VelvoMex1", "UPDATE ControlInfo SET AllRight = FALSE")
        End Try
    End Sub

    <Fact>
    Sub SortThenDeleteQueuesTheCancelMail()
        Assert.Contains("Msg3030", Send(W.Client(), "Notice2b").Html)
        Dim c = W.Client()
        Dim page = Send(c, "Notice2a")
        Dim no = DataNo("Notice2a")
        page = Post(c, Post(c, page, "ButtonOK"), "ButtonReturn")
        ' By subject, ascending, then descending.
        page = Post(c, page, "ButtonSort", "RBLSort", "0", "RBLOrder", "1")
        Assert.True(page.Html.IndexOf(">Notice2a<") < page.Html.IndexOf(">Notice2b<"))
        page = Post(c, page, "ButtonSort", "RBLSort", "0", "RBLOrder", "0")
        Assert.True(page.Html.IndexOf(">Notice2a<") > page.Html.IndexOf(">Notice2b<"))

        page = Post(c, page, "", GridButton(page, ">Notice2a<", "削除"))
        page = Post(c, page, "ButtonDelete")
        Assert.Equal("/VelvoMexSendList.aspx", page.Url)
        Assert.DoesNotContain(">Notice2a<", page.Html)
        Assert.Contains(">Notice2b<", page.Html)
        Assert.Equal(1, CInt(W.Sql("VelvoMex3", "SELECT COUNT(*) FROM DataInfo WHERE DelMark = TRUE AND DataNo = " & no)))
        Assert.Equal(2, CInt(W.Sql("VelvoMex8", "SELECT COUNT(*) FROM MailQueue WHERE DataNo = " & no & " AND Kind = '伝達情報取り消し'")))
    End Sub

    ' Apostrophes in the subject and message: the notice is stored, logged, queued for mail and deleted as written.
    <Fact>
    Sub ApostrophesAreSentAndDeleted()
        Dim c = W.Client()
        Dim page = Choose(c, Compose(c), {"User-u1"}, "txtSubject", "Tom's notice", "RBMailNotice", "0")
        Threading.Thread.Sleep(1000)
        page = Post(c, page, "ButtonSend", "txtMessage", "It's here")
        Assert.Contains("Msg3030", page.Html)
        Dim no = DataNo("Tom''s notice")
        Assert.Equal("It's here", W.Sql("VelvoMex3", "SELECT Message FROM DataInfo WHERE DataNo = " & no))
        Assert.Equal(1, CInt(W.Sql("VelvoMex8", "SELECT COUNT(*) FROM MailQueue WHERE Subject = 'Tom''s notice'")))
        Assert.Equal(no.ToString(), W.Sql("VelvoMex5", "SELECT LogData1 FROM LogFile WHERE LogCode = '3001' AND LogData2 = 'Tom''s notice'"))
        page = Post(c, Post(c, page, "ButtonOK"), "ButtonReturn")
        page = Post(c, Post(c, page, "", GridButton(page, "s notice", "削除")), "ButtonDelete")
        Assert.Equal("/VelvoMexSendList.aspx", page.Url)
        Assert.Equal(1, CInt(W.Sql("VelvoMex3", "SELECT COUNT(*) FROM DataInfo WHERE DelMark = TRUE AND DataNo = " & no)))
    End Sub

    <Fact>
    Sub Refusals()
        Dim c = W.Client()
        Dim page = Compose(c)
        Assert.Contains("MsgE009", Post(c, page, "ButtonSend").Html)
        ' No section chosen on the addressee page.
        Dim chooser = Post(c, Post(c, page, "ButtonAddressee"), "ButtonSection")
        Assert.Contains("Msg3046", chooser.Html)
        page = Choose(c, Post(c, chooser, "ButtonReturn"), {"User-u1"})
        ' The read limit before the warning date.
        Dim limit = Now.Date.AddMonths(1).AddDays(-6)
        Dim early = Post(c, page, "", "__EVENTTARGET", "ctl00$CPH$CalendarERead", "__EVENTARGUMENT", (limit - New Date(2000, 1, 1)).Days.ToString())
        Assert.Contains("MsgE008", Post(c, early, "ButtonSend").Html)
        ' Reply by file without a reply template.
        Dim flag2 = Post(c, page, "ButtonSend", "RBResponseMethod", "2")
        Assert.Contains("MsgE004", flag2.Html)
        Assert.Equal(0, CInt(W.Sql("VelvoMex3", "SELECT COUNT(*) FROM DataInfo WHERE Subject = ''")))

        ' Evaluation mode: 200 notices, deleted ones included, refuse a new one.
        For i = 1 To 200
            W.Sql("VelvoMex3", "INSERT INTO DataInfo (Subject, UID, DelMark) VALUES ('eval', 'nobody', TRUE)")
        Next
        Try
            Dim list = Post(c, [Get](c, "VelvoMexSendList.aspx"), "ButtonNew")
            Assert.Equal("/VelvoMexSendList.aspx", list.Url)
            Assert.Contains("MsgE002", list.Html)
        Finally
            W.Sql("VelvoMex3", "DELETE FROM DataInfo WHERE Subject = 'eval'")
        End Try
    End Sub
End Class

' A send whose database write fails leaves its DB locked in the host, so it has a host of its own.
Public Class SendFailureTests
    Inherits SendPages
    Implements IClassFixture(Of WebHost)

    Public Sub New(host As WebHost)
        MyBase.New(host)
    End Sub

    <Fact>
    Sub FailedSendRemovesItsUploadFolder()
        Dim keys = Function() Directory.GetDirectories(Path.Combine(W.DBPath, "SAttachSave"), "*_000000").Length
        W.Sql("VelvoMex4", "ALTER TABLE AddresseeInfo RENAME TO AddresseeInfoX")
        Assert.Equal("/OtherError.aspx", Send(W.Client(), "Notice3").Url)
        Assert.Equal(0, keys())
    End Sub
End Class
