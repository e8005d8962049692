Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

' VelvoMexMSnd sends the queued mail. The program loops forever (and Ends on a DB failure), so it runs as its own
' process on databases made as 007 makes them, and sends to the local SMTP server (009's smtp.sh);
' it is stopped once its pass has done what the test waits for.
Public Class MailSendTests
    Implements IDisposable

    ''' <summary>
    ''' This is the folder four levels above the test output, where the numbered part folders such
    ''' as 009_VelvoMexMSnd are found.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))
    Private ReadOnly Dir As String
    Private ReadOnly MailDir As String
    Private Smtp As Process

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets fresh databases. DBPath is the
    ''' shared global that the DB helpers read, and the mail and bin folders are made beside
    ''' VelvoMexDb.
    ''' </summary>
    Public Sub New()
        DBPath = TestDb.Make()
        Dir = Path.GetDirectoryName(DBPath)
        MailDir = Path.Combine(Dir, "mail")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Smtp is set only by StartSmtp, so a test that never starts a server leaves it Nothing.
        If Smtp IsNot Nothing AndAlso Not Smtp.HasExited Then Smtp.Kill()
        ' A folder that cannot be deleted is ignored rather than failing the test.
        Try
            Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub

    ' ControlInfo's SMTPServer and SenderAddr, which 008 FormMailNotice sets.
    Private Shared Sub SetServer(server As String, sender As String)
        Assert.True(DBOpen(cn1, "VelvoMex1", "t1"))
        ' The condition TRUE updates every ControlInfo row.
        Assert.True(RecordUpdate(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", "TRUE", "SMTPServer = '" & server & "', SenderAddr = '" & sender & "'", "", "t1"))
        Assert.True(DBClose(cn1, "t1"))
    End Sub

    ' A queued notice as the web part and 008 queue it.
    Private Shared Sub Queue(kind As String, addr As String, dataNo As Integer, start As Date)
        ' MailRequest_Data is a shared record: its fields are set first, then MailSendFields and
        ' MailSendValues build the column list and the values from it.
        MailRequest_Data.Kind = kind
        MailRequest_Data.Sender = "田中"
        MailRequest_Data.Subject = "件名" & dataNo
        MailRequest_Data.SDate = start
        MailRequest_Data.EDate = start.AddDays(7)
        MailRequest_Data.RAddr = addr
        MailRequest_Data.DataNo = dataNo
        Dim F As String = "", V As String = ""
        MailSendFields(F)
        MailSendValues(MailRequest_Data, V)
        Assert.True(DBOpen(cn1, "VelvoMex8", "t2"))
        Assert.True(RecordInsert(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", F, V, "t2"))
        Assert.True(DBClose(cn1, "t2"))
    End Sub

    ' Rows left in a table, each as "col0|col1|..." (MailQueue 0-7, LogFile 0-7).
    Private Shared Function Rows(db As String, table As String) As List(Of String)
        Dim list As New List(Of String)
        ' The rows are counted first; RecordGet is then called once per counted row, with k
        ' starting at 0 and passed to each call.
        Dim n As Integer, k As Integer = 0
        Assert.True(DBOpen(cn1, db, "t3"))
        Assert.True(RecordCountGet(cn1, cmd1, dr1, db, table, "", n, "t3"))
        For i As Integer = 1 To n
            Assert.True(RecordGet(cn1, cmd1, dr1, db, table, "", k, "t3"))
            If table = "MailQueue" Then
                ' These column positions are what the tests index later: 1 is the kind, 4 the
                ' start date, 6 the recipient and 7 the data number. The dates go through
                ' String.Join in the current culture, and CDate parses them back the same way.
                list.Add(String.Join("|", dr1.GetInt32(0), dr1.GetString(1), dr1.GetString(2), dr1.GetString(3),
                                     dr1.GetDateTime(4), dr1.GetDateTime(5), dr1.GetString(6), dr1.GetInt32(7)))
            Else
                list.Add(String.Join("|", dr1.GetInt32(0), dr1.GetDateTime(1), dr1.GetString(2), dr1.GetString(3),
                                     dr1.GetString(4), dr1.GetString(5), dr1.GetString(6), dr1.GetString(7)))
            End If
        Next
        Assert.True(DBClose(cn1, "t3"))
        Return list
    End Function

    Private Shared Function FreePort() As Integer
        ' Port 0 makes the OS choose a free port, which is released at once for the server to
        ' take. In FailedSendIsLogged nothing takes it.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Private Sub StartSmtp(port As Integer)
        ' The script gets the port and MailDir as arguments; the paths are quoted so that spaces
        ' survive sh.
        Smtp = Process.Start(New ProcessStartInfo("sh", """" & Path.Combine(Root, "009_VelvoMexMSnd/smtp.sh") & """ " & port & " """ & MailDir & """") With {.UseShellExecute = False})
        ' The loop tries to connect up to 100 times, 100 ms apart, which is about 10 s; the first
        ' connection that succeeds is closed and ends the wait.
        For i As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("SMTP server did not start")
    End Sub

    ' Runs VelvoMexMSnd.exe with its settings pointing at the test's databases and SMTP port, every
    ' hour a mail hour, until done() holds (or 30 s), then stops it.
    Private Sub RunProgram(port As Integer, done As Func(Of Boolean))
        Dim bin As String = Path.Combine(Dir, "bin")
        Directory.CreateDirectory(bin)
        ' Only the executable is copied; the config written beside it takes the place of its own.
        File.Copy(Path.Combine(Root, "009_VelvoMexMSnd/src/bin/Debug/VelvoMexMSnd.exe"), Path.Combine(bin, "VelvoMexMSnd.exe"))
        ' The port goes in the standard system.net mailSettings section, which SmtpClient reads as
        ' its default.
        File.WriteAllText(Path.Combine(bin, "VelvoMexMSnd.exe.config"),
            "<?xml version=""1.0"" encoding=""utf-8"" ?><configuration><appSettings>" &
            "<add key=""DBPath"" value=""" & DBPath & """ /><add key=""MailFirst"" value=""-1"" />" &
            "<add key=""MailLast"" value=""23"" /><add key=""Interval"" value=""1"" /></appSettings>" &
            "<system.net><mailSettings><smtp><network port=""" & port & """ /></smtp></mailSettings></system.net></configuration>")
        Dim psi As New ProcessStartInfo("mono", "VelvoMexMSnd.exe") With {.UseShellExecute = False, .WorkingDirectory = bin}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' done() reads the databases and the mail folder every 200 ms. The wait also ends if
            ' the program exits by itself, for example by End after a DB failure.
            Dim until As Date = Now.AddSeconds(30)
            While Not done() AndAlso Now < until AndAlso Not p.HasExited
                Threading.Thread.Sleep(200)
            End While
            If Not p.HasExited Then p.Kill()
        End Using
    End Sub

    ' The mails the server stored: (recipient, decoded subject, decoded body).
    Private Function Mails() As List(Of String())
        Dim list As New List(Of String())
        ' Each file in MailDir's new folder is taken as one stored mail; if the server stored
        ' nothing, the result is empty.
        Dim box As String = Path.Combine(MailDir, "new")
        If Not Directory.Exists(box) Then Return list
        For Each f As String In Directory.GetFiles(box)
            Dim text As String = File.ReadAllText(f)
            ' The header ends at the first blank line and LF line endings are assumed. A file with
            ' no blank line makes IndexOf return -1, and Substring then throws.
            Dim head As String = text.Substring(0, text.IndexOf(vbLf & vbLf))
            Dim body As String = text.Substring(head.Length).Trim()
            ' A base64 body is decoded as UTF-8 in one piece; a body in any other encoding is kept
            ' as it is.
            If head.Contains("Content-Transfer-Encoding: base64") Then body = Encoding.UTF8.GetString(Convert.FromBase64String(body))
            ' With Multiline, ^ and $ match per line, so only the first line of a folded To or
            ' Subject header is taken.
            list.Add({Regex.Match(head, "^To: (.*)$", RegexOptions.Multiline).Groups(1).Value.Trim(),
                      Decode(Regex.Match(head, "^Subject: (.*)$", RegexOptions.Multiline).Groups(1).Value.Trim()), body})
        Next
        Return list
    End Function

    ' RFC 2047 encoded words (=?utf-8?B?..?= or =?utf-8?Q?..?=).
    Private Shared Function Decode(h As String) As String
        ' The pattern also consumes the whitespace after each encoded word, so adjacent words join
        ' with no gap. IgnoreCase accepts the charset and the B/Q letter in any case.
        Return Regex.Replace(h, "=\?utf-8\?([BQ])\?([^?]*)\?=\s*", Function(m)
            If m.Groups(1).Value.ToUpper() = "B" Then Return Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups(2).Value))
            ' In Q encoding an underscore is a space and =XX is a hex byte. For example, "a_b=3D"
            ' gives the bytes a, space, b and 0x3D ("="); every other character is taken as one
            ' byte of its code.
            Dim q As String = m.Groups(2).Value.Replace("_", " ")
            Dim bytes As New List(Of Byte)
            Dim i As Integer = 0
            While i < q.Length
                If q(i) = "="c Then
                    bytes.Add(Convert.ToByte(q.Substring(i + 1, 2), 16))
                    i += 3
                Else
                    bytes.Add(CByte(AscW(q(i))))
                    i += 1
                End If
            End While
            Return Encoding.UTF8.GetString(bytes.ToArray())
        End Function, RegexOptions.IgnoreCase)
    End Function

    <Fact>
    Sub QueuedMailIsSentCancelAndRecoverApplied()
        ' later is three days ahead, so the rows that use it are not yet due.
        Dim today As Date = Now.Date, later As Date = Now.Date.AddDays(3)
        Dim port As Integer = FreePort()
        SetServer("127.0.0.1", "velvomex@example.com")
        ' Four rows are meant to be mailed, one of each kind; the response is mailed even though
        ' its start is later. Data 5 gets a future send together with a cancel, and data 6 gets a
        ' future recover request.
        Queue(MailSend, "a@example.com", 1, today)
        Queue(MailResponse, "b@example.com", 2, later)
        Queue(MailCancel, "c@example.com", 3, today)
        Queue(MailRecover, "d@example.com", 4, today)
        Queue(MailSend, "x@example.com", 5, later)
        Queue(MailCancel, "x@example.com", 5, later)
        Queue(MailRecover, "y@example.com", 6, later)
        StartSmtp(port)
        ' The run stops once four mails are stored and a single queue row is left, or after 30 s.
        RunProgram(port, Function() Mails().Count >= 4 AndAlso Rows("VelvoMex8", "MailQueue").Count = 1)

        ' The rows are sorted by recipient because the order of files in the mail folder is not
        ' defined. The subject of each mail is expected to be its kind text.
        Dim got = Mails().OrderBy(Function(m) m(0)).ToList()
        Assert.Equal({"a@example.com", "b@example.com", "c@example.com", "d@example.com"}, got.Select(Function(m) m(0)))
        Assert.Equal({MailSend, MailResponse, MailCancel, MailRecover}, got.Select(Function(m) m(1)))
        Assert.Contains("Subject : <件名1>" & vbCrLf & "送信者:田中" & vbCrLf & "閲覧開始日:" & today.ToString("yyyy年MM月dd日"), got(0)(2))
        Assert.Contains("返信者:田中", got(1)(2))
        ' The cancel mail's body has no start-date line.
        Assert.DoesNotContain("閲覧開始日", got(2)(2))
        ' The cancelled send and its cancel request are gone; the future recover request became a send.
        Dim left = Rows("VelvoMex8", "MailQueue").Single().Split("|"c)
        ' The positions are those Rows builds for MailQueue: 1 is the kind, 6 the recipient and 7
        ' the data number.
        Assert.Equal({MailSend, "y@example.com", "6"}, {left(1), left(6), left(7)})
        Assert.Equal(later, CDate(left(4)).Date)
    End Sub

    <Fact>
    Sub FailedSendIsLogged()
        ' The connection is refused, so the send fails.
        Dim port As Integer = FreePort()    ' nothing listens there
        SetServer("127.0.0.1", "velvomex@example.com")
        Queue(MailSend, "a@example.com", 1, Now.Date)
        ' The run waits for the first log row.
        RunProgram(port, Function() Rows("VelvoMex5", "LogFile").Count > 0)

        Dim log = Rows("VelvoMex5", "LogFile").Single().Split("|"c)
        ' The log row holds the code 5120, the program's name, the recipient and the kind, and the
        ' failed request is not left in the queue.
        Assert.Equal({"5120", "00000000", "VelvoMexMsnd", "a@example.com", MailSend}, {log(2), log(3), log(4), log(5), log(6)})
        Assert.Empty(Rows("VelvoMex8", "MailQueue"))
    End Sub

    <Fact>
    Sub WithoutSenderAddressNothingIsSent()
        Dim port As Integer = FreePort()
        ' An empty SenderAddr is the case under test.
        SetServer("127.0.0.1", "")
        Queue(MailSend, "a@example.com", 1, Now.Date)
        StartSmtp(port)
        Dim start As Date = Now
        ' Nothing is expected to happen, so the program gets a fixed run of 6 s.
        RunProgram(port, Function() Now > start.AddSeconds(6))

        Assert.Empty(Mails())
        ' The request stays queued because it was not sent.
        Assert.Single(Rows("VelvoMex8", "MailQueue"))
    End Sub

End Class

