'*******************************************************************************
'*  データベースアクセス共通処理（デスクトップ各プログラム共通）
'*  Code : エラー時にメッセージへ表示する呼出し元の識別番号
'*******************************************************************************
Module DBFunction

    ''' <summary>
    ''' Five connection, command and reader sets shared across the program. Callers pass one set by
    ''' reference to the helpers below, and each helper swaps a new command into the caller's
    ''' variable. The connections are created once here and reopened by DBOpen on later calls. The
    ''' log helpers always use cmd2 and dr2, whichever connection they are given.
    ''' </summary>
    Public cn1 As New System.Data.OleDb.OleDbConnection
    Public cmd1 As System.Data.OleDb.OleDbCommand
    Public dr1 As System.Data.OleDb.OleDbDataReader
    Public cn2 As New System.Data.OleDb.OleDbConnection
    Public cmd2 As System.Data.OleDb.OleDbCommand
    Public dr2 As System.Data.OleDb.OleDbDataReader
    Public cn3 As New System.Data.OleDb.OleDbConnection
    Public cmd3 As System.Data.OleDb.OleDbCommand
    Public dr3 As System.Data.OleDb.OleDbDataReader
    Public cn4 As New System.Data.OleDb.OleDbConnection
    Public cmd4 As System.Data.OleDb.OleDbCommand
    Public dr4 As System.Data.OleDb.OleDbDataReader
    Public cn22 As New System.Data.OleDb.OleDbConnection
    Public cmd22 As System.Data.OleDb.OleDbCommand
    Public dr22 As System.Data.OleDb.OleDbDataReader

    ''' <summary>
    ''' Code is only echoed in the message text. A build with _MyType "Console" writes to standard
    ''' error; any other build shows a message box titled DataArea.Title1.
    ''' </summary>
    Sub DBError(ByVal Code As String)
#If _MyType = "Console" Then
        Console.Error.WriteLine("MsgDB202 データベースにアクセス出来ませんでした。 (" & Code & ")")
#Else
        MsgBox("MsgDB202 データベースにアクセス出来ませんでした。 (" & Code & ")", 0, DataArea.Title1)
#End If
    End Sub

    ''' <summary>
    ''' The data source is DataArea.DBPath, a backslash, DBName, a dot and DataArea.Ext. For
    ''' example, DBPath C:\Data, DBName VelvoMex1 and Ext mdb give C:\Data\VelvoMex1.mdb. Any
    ''' exception, including opening a connection that is already open, is reported through DBError
    ''' and returns False. The forms here then call End.
    ''' </summary>
    Function DBOpen(ByRef cn As System.Data.OleDb.OleDbConnection, ByVal DBName As String, ByVal Code As String) As Boolean

        Try
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='<DB_PASSWORD>';Data Source=" & DataArea.DBPath & "\" & DBName & "." & DataArea.Ext
            cn.Open()
            Return True
        Catch
            DBError(Code)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False only when Close throws. Closing a connection that is already closed does not
    ''' throw in ADO.NET, so it returns True.
    ''' </summary>
    Function DBClose(ByRef cn As System.Data.OleDb.OleDbConnection, ByVal Code As String) As Boolean

        Try
            cn.Close()
            Return True
        Catch
            DBError(Code)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' cn must already be open. Where is raw SQL text placed after WHERE. An empty Where counts
    ''' every row. RecordCount is assigned only when the query succeeds, so on failure the caller's
    ''' value stays as it was.
    ''' </summary>
    Function RecordCountGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByRef RecordCount As Integer, ByVal Code As String) As Boolean
        Dim SelectSQL As String

        Try
            SelectSQL = "SELECT COUNT(*) FROM " & TableName
            If Where <> "" Then
                SelectSQL = SelectSQL & " WHERE " & Where
            End If
            cmd = New System.Data.OleDb.OleDbCommand(SelectSQL, cn)
            RecordCount = CInt(cmd.ExecuteScalar)
            Return True
        Catch
            DBError(Code)
            Return False
        End Try
    End Function

    Function RecordDelete(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByVal Code As String) As Boolean

        Try
            ' WHERE is always added, so an empty Where produces an unfinished statement that fails
            ' through DBError. LogDelete sends the empty case to TableInit instead.
            cmd = New System.Data.OleDb.OleDbCommand("DELETE FROM " & TableName & " WHERE " & Where, cn)
            cmd.ExecuteNonQuery()
            Return True
        Catch
            DBError(Code)
            Return False
        End Try
    End Function

    Function RecordInsert(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Fields As String, ByVal Values As String, ByVal Code As String) As Boolean

        Try
            ' Without Fields, Values must supply every column in table order. Values goes inside
            ' the parentheses as written, so text literals must carry their own quotes.
            If Fields = "" Then
                cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " values(" & Values & ")", cn)
            Else
                cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " (" & Fields & ") values(" & Values & ")", cn)
            End If
            cmd.ExecuteNonQuery()
            Return True
        Catch
            DBError(Code)
            Return False
        End Try
    End Function

    Function RecordUpdate(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByVal SetValues As String, ByVal Values As String, ByVal Code As String) As Boolean

        Try
            ' An empty Where treats the table as a one-row store: every row is deleted, then one
            ' row is inserted from Values, and SetValues is not used. With a Where, SetValues such
            ' as "A = 1, B = 'x'" updates the matching rows and Values is not used. The delete and
            ' insert are separate statements, so if the insert fails the table is left empty and
            ' False is returned.
            If Where = "" Then
                cmd = New System.Data.OleDb.OleDbCommand("DELETE FROM " & TableName, cn)
                cmd.ExecuteNonQuery()
                cmd = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " values(" & Values & ")", cn)
                cmd.ExecuteNonQuery()
            Else
                cmd = New System.Data.OleDb.OleDbCommand("UPDATE " & TableName & " SET " & SetValues & " WHERE " & Where, cn)
                cmd.ExecuteNonQuery()
            End If
            Return True
        Catch
            DBError(Code)
            Return False
        End Try
    End Function

    Function RecordGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByRef RecCnt As Integer, ByVal Code As String) As Boolean

        Try
            ' Works like a cursor. With RecCnt at 0 the query runs and its reader is stored in the
            ' caller's dr. Each call then advances one row and adds 1 to RecCnt, so three calls
            ' starting from 0 read rows 1 to 3 and leave RecCnt at 3. The result of Read is not
            ' tested, so True means only that nothing threw. Callers bound their loops with a
            ' count from RecordCountGet first.
            If RecCnt = 0 Then
                If Where = "" Then
                    cmd = New System.Data.OleDb.OleDbCommand("SELECT * FROM " & TableName, cn)
                Else
                    cmd = New System.Data.OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE " & Where, cn)
                End If
                dr = cmd.ExecuteReader()
            End If
            dr.Read()  ' 1レコード読み込み
            RecCnt = RecCnt + 1
            Return True
        Catch
            DBError(Code)
            Return False
        End Try
    End Function

    ' テーブルの全レコード削除
    Function TableInit(ByRef cn As System.Data.OleDb.OleDbConnection, ByRef cmd As System.Data.OleDb.OleDbCommand, ByRef dr As System.Data.OleDb.OleDbDataReader, ByVal DBName As String, ByVal TableName As String, ByVal Code As String) As Boolean

        Try
            ' With no WHERE clause every row is removed while the table itself stays.
            cmd = New System.Data.OleDb.OleDbCommand("DELETE FROM " & TableName, cn)
            cmd.ExecuteNonQuery()
            Return True
        Catch
            DBError(Code)
            Return False
        End Try
    End Function

    ' ログ書込み（一杯の時は最古のログを削除し、コンパクト化して再書込み）
    Function LogInsert(ByRef cn As System.Data.OleDb.OleDbConnection, ByVal DBName As String, ByVal TableName As String, ByVal Fields As String, ByVal Values As String, ByVal Code As String) As Boolean

        Dim Cnt As Integer

        ' Any exception from this first insert, not only a full database, falls through to the
        ' recovery path below without calling DBError.
        Try
            cmd2 = New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " (" & Fields & ") values(" & Values & ")", cn)
            cmd2.ExecuteNonQuery()
            Return True
        Catch
        End Try
        ' Cnt at 0 makes LogGet run a new SELECT over the whole table and leaves the first row it
        ' returns in dr2. The row deleted is the one whose LogNo equals column 0 of that row,
        ' formatted as plain digits (42 gives "LogNo = 42").
        Cnt = 0
        If LogGet(cn, DBName, TableName, "", Cnt, Code) = False Then
            Return False
        End If
        If LogDelete(cn, DBName, TableName, "LogNo = " & Format(dr2.GetInt32(0)), Code) = False Then
            Return False
        End If
        ' Compacting needs the file closed, so cn is closed first. Any old New<DBName> copy is
        ' removed, src is compacted into dest with the same password, and dest is copied back over
        ' src and deleted. For DBName VelvoMex8, dest is DBPath\NewVelvoMex8 plus the extension.
        ' Every failure in this block is ignored.
        Dim JetEng As New JRO.JetEngine
        Dim src As String = DataArea.DBPath & "\" & DBName & "." & DataArea.Ext
        Dim dest As String = DataArea.DBPath & "\New" & DBName & "." & DataArea.Ext
        Try
            cn.Close()
            System.IO.File.Delete(dest)
            JetEng.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='<DB_PASSWORD>';Data Source=" & src, _
                                   "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='<DB_PASSWORD>';Data Source=" & dest)
            System.IO.File.Copy(dest, src, True)
            System.IO.File.Delete(dest)
        Catch
        End Try
        ' This Open is outside any Try, so a failed reopen throws to the caller. The insert is
        ' then retried once, and a second failure is reported through DBError.
        cn.Open()
        Return RecordInsert(cn, cmd2, dr2, DBName, TableName, Fields, Values, Code)
    End Function

    ' ログ読込み（読んだレコードは dr2 に残る）
    Function LogGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByRef RecCnt As Integer, ByVal Code As String) As Boolean
        ' Binds the shared cmd2 and dr2, so the row just read stays in dr2 for the caller and for
        ' LogInsert.
        Return RecordGet(cn, cmd2, dr2, DBName, TableName, Where, RecCnt, Code)
    End Function

    Function LogDelete(ByRef cn As System.Data.OleDb.OleDbConnection, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByVal Code As String) As Boolean
        ' An empty Where clears the whole table instead of building a DELETE with an empty WHERE.
        If Where = "" Then
            Return TableInit(cn, cmd2, dr2, DBName, TableName, Code)
        End If
        Return RecordDelete(cn, cmd2, dr2, DBName, TableName, Where, Code)
    End Function

    Function LogCountGet(ByRef cn As System.Data.OleDb.OleDbConnection, ByVal DBName As String, ByVal TableName As String, ByVal Where As String, ByRef RecordCount As Integer, ByVal Code As String) As Boolean
        ' An empty Where counts every log row.
        Return RecordCountGet(cn, cmd2, dr2, DBName, TableName, Where, RecordCount, Code)
    End Function

End Module
