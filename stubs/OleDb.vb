' Stand-in for System.Data.OleDb over the Jet 4.0 OLE DB provider (OleDbConnection, OleDbCommand,
' OleDbDataReader: only the members the program calls). It is not the real library: Mono has no
' working OleDb and there is no Jet engine here. The file that "Data Source=" names is an SQLite file
' (through Mono.Data.Sqlite), and the Jet SQL the program sends is turned into SQLite SQL: TRUE/FALSE,
' #date# literals and dates written as text (kept as 'yyyy-MM-dd HH:mm:ss' in date columns).
' Text comparison ignores case through the columns' COLLATE NOCASE (see ADOX.vb). A reader holds all
' its rows in memory, so other commands may change the table while it is open, as the program does.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

  ''' <summary>Shared by the stand-ins: the file a Jet connection string names, and Jet's date forms.</summary>
  Friend NotInheritable Class JetStandIn
    Friend Const DateForm As String = "yyyy-MM-dd HH:mm:ss"

    ' "Data Source=D:\x\VelvoMex1.icl" -> the file on this machine ("\" -> "/", case as on disk).
    Friend Shared Function FileOf(ByVal connectionString As String) As String
      For Each part As String In connectionString.Split(";"c)
        Dim eq As Integer = part.IndexOf("="c)
        If eq > 0 AndAlso String.Equals(part.Substring(0, eq).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
          Return Resolve(part.Substring(eq + 1).Trim().Trim(""""c, "'"c).Replace("\"c, "/"c))
        End If
      Next
      Throw New ArgumentException("Data Source missing in the connection string")
    End Function

    ' Windows file names ignore case: find each part of the path as it is written on disk.
    Private Shared Function Resolve(ByVal path As String) As String
      If File.Exists(path) OrElse Directory.Exists(path) Then Return path
      Dim dir As String = IO.Path.GetDirectoryName(path)
      If String.IsNullOrEmpty(dir) OrElse dir = path Then Return path
      dir = Resolve(dir)
      Dim name As String = IO.Path.GetFileName(path)
      If Directory.Exists(dir) Then
        For Each entry As String In Directory.GetFileSystemEntries(dir)
          If String.Equals(IO.Path.GetFileName(entry), name, StringComparison.OrdinalIgnoreCase) Then Return entry
        Next
      End If
      Return IO.Path.Combine(dir, name)
    End Function

    Friend Shared Function Open(ByVal file As String) As SqliteConnection
      Dim b As New SqliteConnectionStringBuilder()
      b.DataSource = file
      Dim db As New SqliteConnection(b.ToString())
      db.Open()
      Return db
    End Function

    ' A date as Jet reads it: #literal# in US order first, text in the machine's culture first; a time
    ' alone (Format of an empty Date gives "00:00:00") falls on Jet's day zero, 1899-12-30.
    Friend Shared Function DateText(ByVal text As String, ByVal literal As Boolean) As String
      Dim d As DateTime
      Dim first As CultureInfo = If(literal, CultureInfo.InvariantCulture, CultureInfo.CurrentCulture)
      Dim second As CultureInfo = If(literal, CultureInfo.CurrentCulture, CultureInfo.InvariantCulture)
      If DateTime.TryParseExact(text, DateForm, CultureInfo.InvariantCulture, DateTimeStyles.None, d) OrElse
         DateTime.TryParse(text, first, DateTimeStyles.NoCurrentDateDefault, d) OrElse
         DateTime.TryParse(text, second, DateTimeStyles.NoCurrentDateDefault, d) Then
        If d.Year = 1 Then d = New DateTime(1899, 12, 30).Add(d.TimeOfDay)
        Return d.ToString(DateForm, CultureInfo.InvariantCulture)
      End If
      Throw New InvalidOperationException("Data type mismatch in criteria expression: " & text)
    End Function
  End Class

  Public Class OleDbConnection
    Implements IDisposable

    Public Property ConnectionString As String = ""
    Friend Db As SqliteConnection
    ' Per table: its column names in order, and which of them hold dates.
    Private ReadOnly tables As New Dictionary(Of String, KeyValuePair(Of List(Of String), HashSet(Of String)))(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
    End Sub

    Public Sub New(ByVal connectionString As String)
      Me.ConnectionString = connectionString
    End Sub

    Public ReadOnly Property State As ConnectionState
      Get
        Return If(Db Is Nothing, ConnectionState.Closed, ConnectionState.Open)
      End Get
    End Property

    Public Sub Open()
      If Db IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
      Dim file As String = JetStandIn.FileOf(ConnectionString)
      If Not IO.File.Exists(file) Then Throw New FileNotFoundException("Could not find file '" & file & "'.", file)
      Db = JetStandIn.Open(file)
    End Sub

    Public Sub Close()
      If Db Is Nothing Then Return
      Db.Close()
      Db = Nothing
      tables.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      Close()
    End Sub

    Friend Function Columns(ByVal table As String) As KeyValuePair(Of List(Of String), HashSet(Of String))
      Dim cols As KeyValuePair(Of List(Of String), HashSet(Of String)) = Nothing
      If Not tables.TryGetValue(table, cols) Then
        cols = New KeyValuePair(Of List(Of String), HashSet(Of String))(New List(Of String), New HashSet(Of String)(StringComparer.OrdinalIgnoreCase))
        Using cmd As New SqliteCommand("PRAGMA table_info(""" & table.Replace("""", "") & """)", Db), r As SqliteDataReader = cmd.ExecuteReader()
          While r.Read()
            cols.Key.Add(r.GetString(1))
            If String.Equals(r.GetString(2), "DATETIME", StringComparison.OrdinalIgnoreCase) Then cols.Value.Add(r.GetString(1))
          End While
        End Using
        tables(table) = cols
      End If
      Return cols
    End Function
  End Class

  Public Class OleDbCommand
    Implements IDisposable

    Public Property CommandText As String = ""
    Public Property Connection As OleDbConnection

    Private Shared ReadOnly Token As New Regex("'(?:[^']|'')*'|#[^#]*#|[A-Za-z_][A-Za-z0-9_]*|\s+|.", RegexOptions.Singleline)

    Public Sub New()
    End Sub

    Public Sub New(ByVal cmdText As String)
      CommandText = cmdText
    End Sub

    Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
      CommandText = cmdText
      Me.Connection = connection
    End Sub

    Public Function ExecuteNonQuery() As Integer
      Using cmd As SqliteCommand = Prepare()
        Return cmd.ExecuteNonQuery()
      End Using
    End Function

    Public Function ExecuteScalar() As Object
      Using cmd As SqliteCommand = Prepare()
        Dim v As Object = cmd.ExecuteScalar()
        ' Jet's COUNT(*) is an Integer.
        If TypeOf v Is Long AndAlso CLng(v) <= Integer.MaxValue AndAlso CLng(v) >= Integer.MinValue Then Return CInt(v)
        Return v
      End Using
    End Function

    Public Function ExecuteReader() As OleDbDataReader
      Dim rows As New List(Of Object())
      Using cmd As SqliteCommand = Prepare(), r As SqliteDataReader = cmd.ExecuteReader()
        While r.Read()
          Dim row(r.FieldCount - 1) As Object
          r.GetValues(row)
          rows.Add(row)
        End While
      End Using
      Return New OleDbDataReader(rows)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Private Function Prepare() As SqliteCommand
      If Connection Is Nothing OrElse Connection.Db Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
      Return New SqliteCommand(ToSqlite(CommandText), Connection.Db)
    End Function

    ' Jet SQL -> SQLite SQL, token by token; text in a date column (by name before = < >, or by
    ' place in a VALUES list) and #date# literals become 'yyyy-MM-dd HH:mm:ss'.
    Private Function ToSqlite(ByVal sql As String) As String
      Dim toks As List(Of String) = Token.Matches(sql).Cast(Of Match)().Select(Function(m) m.Value).ToList()
      Dim table As String = Nothing
      Dim names As List(Of String) = Nothing
      Dim fields As New List(Of String)
      Dim dates As HashSet(Of String) = Nothing
      Dim inValues As Boolean = False
      Dim depth As Integer = 0
      Dim pos As Integer = 0
      Dim prev As String = ""
      For i As Integer = 0 To toks.Count - 1
        Dim t As String = toks(i)
        Dim up As String = t.ToUpperInvariant()
        If Char.IsLetter(t(0)) OrElse t(0) = "_"c Then
          If up = "TRUE" Then
            toks(i) = "-1"
          ElseIf up = "FALSE" Then
            toks(i) = "0"
          ElseIf up = "VALUES" Then
            inValues = True
            depth = 0
          ElseIf table Is Nothing AndAlso (prev = "FROM" OrElse prev = "INTO" OrElse prev = "UPDATE") Then
            table = t
            Dim cols As KeyValuePair(Of List(Of String), HashSet(Of String)) = Connection.Columns(t)
            names = cols.Key
            dates = cols.Value
          ElseIf table IsNot Nothing AndAlso Not inValues AndAlso depth = 1 Then
            fields.Add(t)
          End If
          prev = up
        ElseIf t = "(" Then
          depth += 1
        ElseIf t = ")" Then
          depth -= 1
        ElseIf t = "," AndAlso inValues AndAlso depth = 1 Then
          pos += 1
        ElseIf t.Length > 1 AndAlso t(0) = "#"c Then
          toks(i) = "'" & JetStandIn.DateText(t.Substring(1, t.Length - 2).Trim(), True) & "'"
        ElseIf t.Length > 1 AndAlso t(0) = "'"c AndAlso dates IsNot Nothing AndAlso dates.Count > 0 Then
          Dim col As String = Nothing
          If inValues AndAlso depth = 1 Then
            If fields.Count > 0 Then
              If pos < fields.Count Then col = fields(pos)
            ElseIf pos < names.Count Then
              col = names(pos)
            End If
          Else
            col = ColumnBefore(toks, i)
          End If
          If col IsNot Nothing AndAlso dates.Contains(col) Then
            toks(i) = "'" & JetStandIn.DateText(t.Substring(1, t.Length - 2).Replace("''", "'"), False) & "'"
          End If
        End If
      Next
      Return String.Concat(toks)
    End Function

    ' "Col = 'x'", "Col >= 'x'": the column name before the comparison, if any.
    Private Shared Function ColumnBefore(ByVal toks As List(Of String), ByVal i As Integer) As String
      Dim j As Integer = i - 1
      While j >= 0 AndAlso toks(j).Trim() = ""
        j -= 1
      End While
      Dim ops As Integer = 0
      While j >= 0 AndAlso (toks(j) = "=" OrElse toks(j) = "<" OrElse toks(j) = ">")
        j -= 1
        ops += 1
      End While
      While j >= 0 AndAlso toks(j).Trim() = ""
        j -= 1
      End While
      If ops = 0 OrElse j < 0 OrElse Not (Char.IsLetter(toks(j)(0)) OrElse toks(j)(0) = "_"c) Then Return Nothing
      Return toks(j)
    End Function
  End Class

  Public Class OleDbDataReader
    Implements IDisposable

    Private ReadOnly rows As List(Of Object())
    Private index As Integer = -1

    Friend Sub New(ByVal rows As List(Of Object()))
      Me.rows = rows
    End Sub

    Public Function Read() As Boolean
      If index < rows.Count Then index += 1
      Return index < rows.Count
    End Function

    Private Function Value(ByVal ordinal As Integer) As Object
      If index < 0 OrElse index >= rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
      Return rows(index)(ordinal)
    End Function

    Public Function IsDBNull(ByVal ordinal As Integer) As Boolean
      Return TypeOf Value(ordinal) Is DBNull
    End Function

    Public Function GetString(ByVal ordinal As Integer) As String
      Return DirectCast(Value(ordinal), String)
    End Function

    Public Function GetInt32(ByVal ordinal As Integer) As Integer
      Dim v As Object = Value(ordinal)
      If TypeOf v Is DBNull Then Throw New InvalidCastException("The value is DBNull.")
      Return Convert.ToInt32(v)
    End Function

    ' Yes/No columns and Integer columns written TRUE (-1) / FALSE (0) alike.
    Public Function GetBoolean(ByVal ordinal As Integer) As Boolean
      Dim v As Object = Value(ordinal)
      If TypeOf v Is Boolean Then Return CBool(v)
      If TypeOf v Is DBNull Then Throw New InvalidCastException("The value is DBNull.")
      Return Convert.ToInt64(v) <> 0
    End Function

    Public Function GetDateTime(ByVal ordinal As Integer) As DateTime
      Dim v As Object = Value(ordinal)
      If TypeOf v Is String Then Return DateTime.ParseExact(CStr(v), JetStandIn.DateForm, CultureInfo.InvariantCulture)
      Return DirectCast(v, DateTime)
    End Function

    Public Sub Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
  End Class

End Namespace
