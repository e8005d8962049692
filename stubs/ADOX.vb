' Stand-in for the ADOX COM library (Microsoft ADO Ext. for DDL and Security): Catalog.Create,
' Tables.Append/Refresh, Table.Name/let_ParentCatalog/Columns, Column.Properties("AutoIncrement"),
' DataTypeEnum; only the members the program calls. It is not the real library: Catalog.Create makes
' an SQLite file (see OleDb.vb) and Tables.Append issues CREATE TABLE in it, with column types the
' OleDb stand-in reads back (Yes/No -> BOOLEAN, never Null as in Jet; Date -> DATETIME; text ->
' COLLATE NOCASE, as Jet compares text) and an AutoIncrement column as INTEGER PRIMARY KEY AUTOINCREMENT.
Imports System.Data.OleDb
Imports System.IO

Namespace Global.ADOX

  Public Enum DataTypeEnum
    adBoolean = 11
    adInteger = 3
    adDate = 7
    adVarWChar = 202
    adLongVarWChar = 203
  End Enum

  Public Class Catalog
    Public ReadOnly Property Tables As New Tables(Me)
    Friend File As String

    ' Jet refuses to create over an existing file.
    Public Function Create(ByVal ConnectString As String) As Object
      File = JetStandIn.FileOf(ConnectString)
      If IO.File.Exists(File) Then Throw New IOException("Database already exists: " & File)
      Using db As Mono.Data.Sqlite.SqliteConnection = JetStandIn.Open(File)
      End Using
      Return Nothing
    End Function
  End Class

  Public Class Tables
    Private ReadOnly owner As Catalog

    Friend Sub New(ByVal owner As Catalog)
      Me.owner = owner
    End Sub

    Public Sub Append(ByVal Item As Object)
      Dim t As Table = DirectCast(Item, Table)
      Dim defs As New List(Of String)
      For Each c As Column In t.Columns.Items
        defs.Add("""" & c.Name & """ " & c.SqlType())
      Next
      Using db As Mono.Data.Sqlite.SqliteConnection = JetStandIn.Open(owner.File),
            cmd As New Mono.Data.Sqlite.SqliteCommand("CREATE TABLE """ & t.Name & """ (" & String.Join(", ", defs) & ")", db)
        cmd.ExecuteNonQuery()
      End Using
    End Sub

    Public Sub Refresh()
    End Sub
  End Class

  Public Class Table
    Public Property Name As String = ""
    Public ReadOnly Property Columns As New Columns()
    Private parent As Catalog

    Public Sub let_ParentCatalog(ByVal ppvObject As Catalog)
      parent = ppvObject
    End Sub
  End Class

  Public Class Columns
    Friend ReadOnly Items As New List(Of Column)

    Public Sub Append(ByVal Item As Object, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal DefinedSize As Integer = 0)
      Items.Add(New Column With {.Name = CStr(Item), .Type = Type, .DefinedSize = DefinedSize})
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Object) As Column
      Get
        Return Items.First(Function(c) String.Equals(c.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
      End Get
    End Property
  End Class

  Public Class Column
    Public Property Name As String = ""
    Public Property Type As DataTypeEnum
    Public Property DefinedSize As Integer
    Public ReadOnly Property Properties As New Properties()

    Friend Function SqlType() As String
      If Properties.Has("AutoIncrement") AndAlso CBool(Properties("AutoIncrement").Value) Then Return "INTEGER PRIMARY KEY AUTOINCREMENT"
      Select Case Type
        Case DataTypeEnum.adBoolean : Return "BOOLEAN NOT NULL ON CONFLICT REPLACE DEFAULT 0"
        Case DataTypeEnum.adInteger : Return "INTEGER"
        Case DataTypeEnum.adDate : Return "DATETIME"
        Case DataTypeEnum.adVarWChar : Return "VARCHAR(" & If(DefinedSize > 0, DefinedSize, 255) & ") COLLATE NOCASE"
        Case Else : Return "TEXT COLLATE NOCASE"
      End Select
    End Function
  End Class

  Public Class Properties
    Private ReadOnly items As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase)

    Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
      Get
        Dim p As [Property] = Nothing
        If Not items.TryGetValue(CStr(Index), p) Then
          p = New [Property]()
          items(CStr(Index)) = p
        End If
        Return p
      End Get
    End Property

    Friend Function Has(ByVal name As String) As Boolean
      Return items.ContainsKey(name)
    End Function
  End Class

  Public Class [Property]
    Public Property Value As Object
  End Class

End Namespace
