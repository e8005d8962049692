' Stand-in for the JRO COM library (Microsoft Jet and Replication Objects): JetEngine.CompactDatabase,
' the only member the program calls (also through JetEngineClass and IJetEngine). It is not the real library: the databases are SQLite files (see
' OleDb.vb), and the compacted copy is written with SQLite's VACUUM INTO.
Imports System.Data.OleDb
Imports System.IO

Namespace Global.JRO

  Public Interface IJetEngine
    Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
  End Interface

  Public Class JetEngineClass
    Inherits JetEngine
  End Class

  Public Class JetEngine
    Implements IJetEngine
    ' Writes a compacted copy of the source database to the destination; as Jet does, it fails when
    ' the source is missing or the destination already exists.
    Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String) Implements IJetEngine.CompactDatabase
      Dim source As String = JetStandIn.FileOf(SourceConnection)
      Dim dest As String = JetStandIn.FileOf(Destconnection)
      If Not File.Exists(source) Then Throw New FileNotFoundException("Could not find file '" & source & "'.", source)
      If File.Exists(dest) Then Throw New IOException("Database already exists: " & dest)
      Using db As Mono.Data.Sqlite.SqliteConnection = JetStandIn.Open(source),
            cmd As New Mono.Data.Sqlite.SqliteCommand("VACUUM INTO '" & dest.Replace("'", "''") & "'", db)
        cmd.ExecuteNonQuery()
      End Using
    End Sub
  End Class

End Namespace
