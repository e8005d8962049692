Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

' Makes the databases as VelvoMexInit does (tests/Shared TestDb), copies the web root with DBPath (and CSVPath,
' the folder of right files) pointed at them, and hosts it with 001_part/host.sh.
Public Class WebHost
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "velvomex-web-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly DBPath As String
    Public ReadOnly BaseUrl As String
    Private ReadOnly Env As New Dictionary(Of String, String)
    Private ReadOnly Repo As String

    Public Sub New()
        Repo = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(Repo, "VelvoMex.sln"))
            Repo = Path.GetDirectoryName(Repo.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' TestDb.Make runs 007's forms and modules, whose state is shared: one fixture at a time.
        SyncLock GetType(WebHost)
            DBPath = TestDb.Make()
        End SyncLock

        Dim web = Path.Combine(Root, "web")
        CopyTree(Path.Combine(Repo, "001_part", "web"), web)
        Dim config = Path.Combine(web, "web.config")
        File.WriteAllText(config, Regex.Replace(File.ReadAllText(config), "(key=""(?:DBPath|CSVPath)"" value="")[^""]*", "${1}" & DBPath))

        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        BaseUrl = "http://127.0.0.1:" & port & "/"
        Env("PORT") = port.ToString()
        Env("WEBROOT") = web
        Env("RUNDIR") = Path.Combine(Root, "run")
        Host("start")
        ' The first request compiles the site: wait for it.
        Dim c = Client()
        For i = 1 To 120
            Try
                If c.GetAsync(BaseUrl & "VelvoMexWrongEnv.aspx").Result.StatusCode = HttpStatusCode.OK Then Exit Sub
            Catch
            End Try
            Threading.Thread.Sleep(500)
        Next
        Throw New Exception("the web host did not answer at " & BaseUrl)
    End Sub

    Private Shared Sub CopyTree(src As String, dest As String)
        Directory.CreateDirectory(dest)
        For Each f In Directory.GetFiles(src)
            File.Copy(f, Path.Combine(dest, Path.GetFileName(f)))
        Next
        For Each d In Directory.GetDirectories(src)
            CopyTree(d, Path.Combine(dest, Path.GetFileName(d)))
        Next
    End Sub

    Private Sub Host(command As String)
        Dim p As New ProcessStartInfo("sh", """" & Path.Combine(Repo, "001_part", "host.sh") & """ " & command) With {.UseShellExecute = False}
        For Each kv In Env
            p.EnvironmentVariables(kv.Key) = kv.Value
        Next
        Process.Start(p).WaitForExit()
    End Sub

    ' A browser: keeps its session cookie in jar and follows redirects.
    Public Function Client(Optional jar As CookieContainer = Nothing, Optional follow As Boolean = True) As HttpClient
        Dim h As New HttpClientHandler With {.CookieContainer = If(jar, New CookieContainer()), .AllowAutoRedirect = follow}
        Return New HttpClient(h) With {.Timeout = TimeSpan.FromSeconds(60)}
    End Function

    ' Runs Jet SQL on one of the databases, as the program's routines do.
    Public Function Sql(db As String, text As String) As Object
        Using cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBPath & "\" & db & ".icl")
            cn.Open()
            Dim cmd As New OleDb.OleDbCommand(text, cn)
            If text.StartsWith("SELECT") Then Return cmd.ExecuteScalar()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Host("stop")
        For Each d In {Root, Path.GetDirectoryName(DBPath)}
            Try
                Directory.Delete(d, True)
            Catch
            End Try
        Next
    End Sub
End Class
