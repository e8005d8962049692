Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' The way in, through HTTP as a browser uses it: log-in and its refusals, the menu, log-out, the two
' time-outs, a request without log-in.
Public Class WayInTests
    Implements IClassFixture(Of WebHost)

    Private ReadOnly W As WebHost

    Public Sub New(host As WebHost)
        W = host
    End Sub

    ' A page after redirects: its last URL and its HTML.
    Private Class Page
        Public Url As String
        Public Html As String
    End Class

    Private Function [Get](c As HttpClient, name As String) As Page
        Dim r = c.GetAsync(W.BaseUrl & name).Result
        Return New Page With {.Url = r.RequestMessage.RequestUri.AbsolutePath, .Html = r.Content.ReadAsStringAsync().Result}
    End Function

    ' Posts the page's form back as its button does, with the given text boxes filled.
    Private Function Post(c As HttpClient, p As Page, button As String, ParamArray fields() As String) As Page
        Dim form As New List(Of KeyValuePair(Of String, String))
        For Each m As Match In Regex.Matches(p.Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form.Add(New KeyValuePair(Of String, String)(m.Groups(1).Value, Net.WebUtility.HtmlDecode(m.Groups(2).Value)))
        Next
        For i = 0 To fields.Length - 1 Step 2
            form.Add(New KeyValuePair(Of String, String)("ctl00$CPH$" & fields(i), fields(i + 1)))
        Next
        form.Add(New KeyValuePair(Of String, String)("ctl00$CPH$" & button, "x"))
        Dim r = c.PostAsync(W.BaseUrl & p.Url.TrimStart("/"c), New FormUrlEncodedContent(form)).Result
        Return New Page With {.Url = r.RequestMessage.RequestUri.AbsolutePath, .Html = r.Content.ReadAsStringAsync().Result}
    End Function

    Private Function LogIn(c As HttpClient, uid As String, pwd As String) As Page
        Return Post(c, [Get](c, ""), "ButtonLogin", "txtUID", uid, "txtPWD", pwd)
    End Function

    Private Function WorkRows() As Integer
        Return CInt(W.Sql("VelvoMex6", "SELECT COUNT(*) FROM UserWorkTable WHERE UID = '000000'"))
    End Function

    ' Log-in (2001) and log-out (2002) rows.
    Private Function LogRows() As Integer
        Return CInt(W.Sql("VelvoMex5", "SELECT COUNT(*) FROM LogFile WHERE (LogCode = '2001' OR LogCode = '2002') AND UID = '000000'"))
    End Function

    <Fact>
    Sub LogInMenuLogOut()
        W.Sql("VelvoMex1", "UPDATE ControlInfo SET LogLoginout = TRUE")
        Dim logs = LogRows()
        Dim c = W.Client()
        Dim menu = LogIn(c, "000000", "VelvoMex")
        Assert.Equal("/VelvoMexMenu.aspx", menu.Url)
        Assert.Contains("InitialAdmin", menu.Html)
        Assert.Equal(1, WorkRows())
        ' The same user from another browser is refused while logged in.
        Assert.Contains("Msg2018", LogIn(W.Client(), "000000", "VelvoMex").Html)

        Assert.Equal("/VelvoMexLogout.aspx", Post(c, menu, "ButtonLogout").Url)
        Assert.Equal(0, WorkRows())
        Assert.Equal(logs + 2, LogRows())
        Assert.Equal("/VelvoMexNoLogin.aspx", [Get](c, "VelvoMexMenu.aspx").Url)
    End Sub

    <Fact>
    Sub RequestWithoutLogInGoesToNoLogin()
        Assert.Equal("/VelvoMexNoLogin.aspx", [Get](W.Client(), "VelvoMexMenu.aspx").Url)
        Assert.Contains("Label1", [Get](W.Client(), "VelvoMexWrongEnv.aspx").Html)
    End Sub

    <Fact>
    Sub LogInRefusals()
        Dim c = W.Client()
        Assert.Contains("Msg2001", LogIn(c, "", "VelvoMex").Html)
        Assert.Contains("Msg2008", LogIn(c, "nobody", "VelvoMex").Html)
        Assert.Contains("Msg2009", LogIn(c, "000000", "wrong").Html)
        W.Sql("VelvoMex2", "UPDATE UserInfo SET CloseMark = TRUE WHERE UID = '000000'")
        Try
            Assert.Contains("Msg2008", LogIn(c, "000000", "VelvoMex").Html)
        Finally
            W.Sql("VelvoMex2", "UPDATE UserInfo SET CloseMark = FALSE WHERE UID = '000000'")
        End Try
        ' Offline, as 008 sets it: log-in control on, or the mode stopped.
        For Each offline In {"LoginControl = TRUE", "ModeStatue = FALSE"}
            W.Sql("VelvoMex1", "UPDATE ControlInfo SET " & offline)
            Try
                Assert.Equal("/OfflineError.html", [Get](W.Client(), "").Url)
            Finally
                W.Sql("VelvoMex1", "UPDATE ControlInfo SET LoginControl = FALSE, ModeStatue = TRUE")
            End Try
        Next
        Assert.Equal(0, WorkRows())
    End Sub

    <Fact>
    Sub TimeOuts()
        ' Log-in time limit: 0 minutes, so the next request after a second is past it.
        ' The log-in is not followed to the menu, whose check could already find the limit passed.
        W.Sql("VelvoMex1", "UPDATE ControlInfo SET LoginTimeLimit = 0")
        Dim jar As New Net.CookieContainer
        Dim c = W.Client(jar)
        Post(W.Client(jar, False), [Get](c, ""), "ButtonLogin", "txtUID", "000000", "txtPWD", "VelvoMex")
        W.Sql("VelvoMex1", "UPDATE ControlInfo SET LoginTimeLimit = 60")
        Assert.Equal(1, WorkRows())
        Threading.Thread.Sleep(1500)
        Dim page = [Get](c, "VelvoMexMenu.aspx")
        Assert.Equal("/VelvoMexTimeOut.aspx", page.Url)
        Assert.Equal(0, WorkRows())
        Assert.Equal("/VelvoMexWebVersionLoginForUser.aspx", Post(c, page, "ButtonReturn").Url)

        ' No action for longer than NoActionTimeOut minutes.
        Assert.Equal("/VelvoMexMenu.aspx", LogIn(c, "000000", "VelvoMex").Url)
        Dim limit = CInt(W.Sql("VelvoMex1", "SELECT NoActionTimeOut FROM ControlInfo"))
        W.Sql("VelvoMex6", "UPDATE UserWorkTable SET LastAction = '" & Format(Now.AddSeconds(-limit * 60 - 30)) & "'")
        page = [Get](c, "VelvoMexMenu.aspx")
        Assert.Equal("/VelvoMexNoActionTimeOut.aspx", page.Url)
        Assert.Equal(0, WorkRows())
        Assert.Equal("/VelvoMexWebVersionLoginForUser.aspx", Post(c, page, "ButtonReturn").Url)
    End Sub
End Class
