' Holds the shared state of the clean-up program and reads, writes and deletes rows of the LogFile
' table in the VelvoMex5 database. A caller fills a LogFile_STR, usually after LogWkClear has
' reset it, and passes it to LogSelectWrite, which checks a switch in the global ControlInfo
' before handing it on to LogWrite. LogRead and LogClear build the same WHERE clause from a date
' range and a user filter. LogRead then copies the matching rows into an array, while LogClear
' deletes them and compacts the database file. Each of these routines opens cn2, works and closes
' it again, and any failed open, query or close ends the whole process.
Option Strict On
Option Explicit On 
#Region " IMPORT LIBRARY "
Imports System.Environment
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
#End Region
Module DataArea
#Region " ServiceProcess DEFINE AREA "
    ''' <summary>
    ''' Checked by Main right after the timer clean-up; a True value there ends the process.
    ''' </summary>
    Public ClupErr As Boolean

    Public Title1 As String
    Public ADOClose As Boolean
    ''' <summary>
    ''' Folder holding the VelvoMex data files; Main loads it from the DBPath application setting,
    ''' and every file path is built as DBPath &amp; "\" &amp; name.
    ''' </summary>
    Public DBPath As String 'データベースパス
    ''' <summary>
    ''' File name of the helper program: Main joins it to the application folder to get the path to
    ''' start, and ProcessFork drops its 4-character extension to get the process name it searches
    ''' for.
    ''' </summary>
    Public Timer2Pro As String = "VelvoMexTimerOP.exe"
    ''' <summary>
    ''' Extension appended after a dot to every data file name, e.g. "VelvoMex7." &amp; Ext.
    ''' </summary>
    Public Ext As String
    Public strPass As String = ""

#End Region
#Region "DataBaseReadWrite"
    ''' <summary>
    ''' Working copy of the control record: CRead refreshes it from VelvoMex1, Main reads its timer
    ''' settings and mode flags, and LogSelectWrite reads its per-event log switches.
    ''' </summary>
    Public ControlInfo As ControlFile_STR
    Public myrec As ControlFile_STR
    ''' <summary>
    ''' Dim x(1) makes two elements, indices 0 and 1; Main replaces both with fresh two-element
    ''' arrays after each successful timer clean-up.
    ''' </summary>
    Public DelUserID(1), DelUserName(1) As String

#End Region
#Region " LogFileDef "
    ''' <summary>
    ''' One LogFile row. LogRead fills the fields from result columns 0 to 14 in declaration order,
    ''' so this field order has to follow the table's column order; LogWrite leaves LogNo out of its
    ''' column list, so that value only ever comes back from the table.
    ''' </summary>
    Public Structure LogFile_STR
        Public LogNo As Integer
        Public LogDate As DateTime
        Public LogCode As String
        Public UID As String
        Public Name As String
        Public LogData1 As String
        Public LogData2 As String
        Public LogData3 As String
        Public LogData4 As String
        Public LogData5 As String
        Public LogData6 As String
        Public LogData7 As String
        Public LogData8 As String
        Public LogData9 As String
        Public LogData10 As String
    End Structure
#End Region
End Module
Module LogFunc
#Region " LogFunc Area "

    ''' <summary>
    ''' Prepares a record for reuse: the date becomes the current local time and every text field
    ''' becomes empty, which LogWrite stores as NULL for the ten LogData fields. LogNo keeps its old
    ''' value.
    ''' </summary>
    Sub LogWkClear(ByRef LogWk As LogFile_STR)
        LogWk.LogDate = Now
        LogWk.LogCode = ""
        LogWk.UID = ""
        LogWk.Name = ""
        LogWk.LogData1 = ""
        LogWk.LogData2 = ""
        LogWk.LogData3 = ""
        LogWk.LogData4 = ""
        LogWk.LogData5 = ""
        LogWk.LogData6 = ""
        LogWk.LogData7 = ""
        LogWk.LogData8 = ""
        LogWk.LogData9 = ""
        LogWk.LogData10 = ""
    End Sub
    'ログ書き込み
    Sub LogWrite(ByVal LogWk As LogFile_STR)
        Dim Flds, Vals As String

        ' The column list and the value list are built in the same order, fourteen entries each.
        ' Single quotes are doubled to keep each SQL literal intact, so a Name of O'Neil is sent
        ' as 'O''Neil'.
        Flds = "LogDate, LogCode, UID, Name, LogData1, LogData2, LogData3, LogData4, LogData5, " & _
               "LogData6, LogData7, LogData8, LogData9, LogData10"
        ' LogCode, UID and Name are always quoted, so empty ones are stored as empty strings
        ' rather than NULL. The date goes through Format with no pattern, so its text depends on
        ' the machine's regional settings.
        Vals = "'" & Format(LogWk.LogDate) & "', '" & Replace(LogWk.LogCode, "'", "''") & "', '" & Replace(LogWk.UID, "'", "''") & "', '" & Replace(LogWk.Name, "'", "''") & "', "
        ' Each LogData field is quoted only when non-empty; an empty one becomes NULL.
        If LogWk.LogData1 <> "" Then
            Vals = Vals & "'" & Replace(LogWk.LogData1, "'", "''") & "', "
        Else
            Vals = Vals & "NULL, "
        End If
        If LogWk.LogData2 <> "" Then
            Vals = Vals & "'" & Replace(LogWk.LogData2, "'", "''") & "', "
        Else
            Vals = Vals & "NULL, "
        End If
        If LogWk.LogData3 <> "" Then
            Vals = Vals & "'" & Replace(LogWk.LogData3, "'", "''") & "', "
        Else
            Vals = Vals & "NULL, "
        End If
        If LogWk.LogData4 <> "" Then
            Vals = Vals & "'" & Replace(LogWk.LogData4, "'", "''") & "', "
        Else
            Vals = Vals & "NULL, "
        End If
        If LogWk.LogData5 <> "" Then
            Vals = Vals & "'" & Replace(LogWk.LogData5, "'", "''") & "', "
        Else
            Vals = Vals & "NULL, "
        End If
        If LogWk.LogData6 <> "" Then
            Vals = Vals & "'" & Replace(LogWk.LogData6, "'", "''") & "', "
        Else
            Vals = Vals & "NULL, "
        End If
        If LogWk.LogData7 <> "" Then
            Vals = Vals & "'" & Replace(LogWk.LogData7, "'", "''") & "', "
        Else
            Vals = Vals & "NULL, "
        End If
        If LogWk.LogData8 <> "" Then
            Vals = Vals & "'" & Replace(LogWk.LogData8, "'", "''") & "', "
        Else
            Vals = Vals & "NULL, "
        End If
        If LogWk.LogData9 <> "" Then
            Vals = Vals & "'" & Replace(LogWk.LogData9, "'", "''") & "', "
        Else
            Vals = Vals & "NULL, "
        End If
        If LogWk.LogData10 <> "" Then
            ' The tenth value carries no trailing comma because it ends the list.
            Vals = Vals & "'" & Replace(LogWk.LogData10, "'", "''") & "'"
        Else
            Vals = Vals & "NULL"
        End If

        ' The insert always runs on a freshly opened cn2 that is closed again afterwards; End
        ' stops the program on any failure.
        If DBOpen(cn2, "VelvoMex5", "273") = False Then
            End
            Exit Sub
        End If
        If LogInsert(cn2, "VelvoMex5", "LogFile", Flds, Vals, "274") = False Then
            End
            Exit Sub
        End If
        If DBClose(cn2, "275") = False Then
            End
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Sw picks which ControlInfo switch governs the event; each of 1 to 19 maps to one switch, and
    ''' a False switch drops the record. A value outside 1 to 19 matches no case and is written
    ''' unconditionally. Example: Sw = 8 with LogSend False returns without writing, and with
    ''' LogSend True the record reaches LogWrite.
    ''' </summary>
    Sub LogSelectWrite(ByVal Sw As Integer, ByVal LogWk As LogFile_STR)
        With ControlInfo
            Select Case Sw
                Case 1
                    If .LogLoginout = False Then Exit Sub
                Case 2
                    If .LogPWDChange = False Then Exit Sub
                Case 3
                    If .LogQAChange = False Then Exit Sub
                Case 4
                    If .LogDAddrChange = False Then Exit Sub
                Case 5
                    If .LogRAddrChange = False Then Exit Sub
                Case 6
                    If .LogRoleChange = False Then Exit Sub
                Case 7
                    If .LogOtherProfileChange = False Then Exit Sub
                Case 8
                    If .LogSend = False Then Exit Sub
                Case 9
                    If .LogSendConfirm = False Then Exit Sub
                Case 10
                    If .LogResultSave = False Then Exit Sub
                Case 11
                    If .LogAttachResultSave = False Then Exit Sub
                Case 12
                    If .LogSendCancel = False Then Exit Sub
                Case 13
                    If .LogRead = False Then Exit Sub
                Case 14
                    If .LogAttachSave = False Then Exit Sub

                Case 15
                    If .LogResAttachSave = False Then Exit Sub
                Case 16
                    If .LogResponse = False Then Exit Sub
                Case 17
                    If .LogAttachResponse = False Then Exit Sub

                Case 18
                    If .LogTimerDelete = False Then Exit Sub
                Case 19
                    If .LogTimerDelDataDelete = False Then Exit Sub
            End Select
            LogWrite(LogWk)
        End With
    End Sub
    'ログクリア
    Sub LogClear(ByVal Term As Boolean, ByVal Ft As DateTime, ByVal Tt As DateTime, ByVal Kind As Integer, ByVal LID As String, ByRef LogA() As LogFile_STR, ByRef Lcnt As Integer)
        '型をできる限り明確にする
        Dim WhereStr As String
        Dim DBEngine As JRO.JetEngine
        Dim NewCP, OldCP As String
        Dim OldDBSource, NewDBSource As String   'This is the path and comact DB name
        Dim ErrObj As Exception

        ' With Term False the clause keeps the days Ft to Tt inclusive: LogDate >= Ft's date and <
        ' the day after Tt, so entries late on the last day still match. Dates are written with
        ' the invariant culture inside Jet's #...# date delimiters.
        WhereStr = ""
        If Term = False Then
            WhereStr = WhereStr & "LogDate >= #" & Ft.Date.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "# AND LogDate < #" & DateAdd(DateInterval.Day, 1, Tt.Date).ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "#"
        End If
        ' Kind 0 adds no user filter, 1 keeps only rows whose UID equals LID, and any other value
        ' keeps only UID '000000'. " AND " is added only after a date part, and with Term True and
        ' Kind 0 the clause stays empty.
        If Kind = 0 Then
        ElseIf Kind = 1 Then
            If WhereStr <> "" Then
                WhereStr = WhereStr & " AND "
            End If
            WhereStr = WhereStr & "UID = '" & Replace(LID, "'", "''") & "'"
        Else
            If WhereStr <> "" Then
                WhereStr = WhereStr & " AND "
            End If
            WhereStr = WhereStr & "UID = '000000'"
        End If

        If DBOpen(cn2, "VelvoMex5", "282") = False Then
            End
            Exit Sub
        End If
        ' Rows are deleted and cn2 closed before compaction, since Jet needs the file closed to
        ' compact it.
        If LogDelete(cn2, "VelvoMex5", "LogFile", WhereStr, "283") = False Then
            End
            Exit Sub
        End If
        If DBClose(cn2, "284") = False Then
            End
            Exit Sub
        End If
        DBEngine = New JRO.JetEngine
        Try
            ' The database is compacted into a NewVelvomex5 file beside the live one, copied back
            ' over it and the copy removed.
            OldDBSource = DBPath & "\" & "Velvomex5." & Ext
            NewDBSource = DBPath & "\" & "NewVelvomex5." & Ext
            OldCP = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Jet OLEDB:Database Password='<DB_PASSWORD>';Data Source=" & OldDBSource
            NewCP = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Jet OLEDB:Database Password='<DB_PASSWORD>';Data Source=" & NewDBSource
            '   クリアした場合MAXの大きさがシステム稼動ぎり最大として作られるようになっているから除く（データベースの削減）
            File.Delete(NewDBSource)
            'Call the Compact Method
            DBEngine.CompactDatabase(OldCP, NewCP)
            ' CompactDatabase will not write over an existing target, hence the earlier delete of
            ' any leftover copy; the copy-back passes overwrite True so it replaces the live file.
            File.Copy(NewDBSource, OldDBSource, True)
            File.Delete(NewDBSource)
        Catch ex As Exception
            ' Any exception from the compaction or the file swap is caught here and the sub
            ' returns normally, with the deleted rows already gone.
            ErrObj = ex
        End Try

    End Sub
    'ログ読み込み
    Sub LogRead(ByVal Term As Boolean, ByVal Ft As DateTime, ByVal Tt As DateTime, ByVal Kind As Integer, ByVal LID As String, ByRef LogA() As LogFile_STR, ByRef Lcnt As Integer)
        Dim i, j As Integer
        Dim WhereStr As String

        ' The WHERE clause follows the same rules as in LogClear.
        WhereStr = ""
        If Term = False Then
            WhereStr = WhereStr & "LogDate >= #" & Ft.Date.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "# AND LogDate < #" & DateAdd(DateInterval.Day, 1, Tt.Date).ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "#"
        End If
        If Kind = 0 Then
        ElseIf Kind = 1 Then
            If WhereStr <> "" Then
                WhereStr = WhereStr & " AND "
            End If
            WhereStr = WhereStr & "UID = '" & Replace(LID, "'", "''") & "'"
        Else
            If WhereStr <> "" Then
                WhereStr = WhereStr & " AND "
            End If
            WhereStr = WhereStr & "UID = '000000'"
        End If

        If DBOpen(cn2, "VelvoMex5", "278") = False Then
            End
            Exit Sub
        End If
        ' Lcnt is taken as the number of matching rows after this call and sizes the array below.
        If LogCountGet(cn2, "VelvoMex5", "LogFile", WhereStr, Lcnt, "279") = False Then
            End
            Exit Sub
        End If
        If Lcnt > 0 Then
            ' ReDim LogA(Lcnt) gives indices 0 to Lcnt; rows go into 1 to Lcnt and slot 0 keeps
            ' default values. When Lcnt is 0 the array is left as the caller passed it.
            ReDim LogA(Lcnt)
            j = 0

            For i = 1 To Lcnt
                ' Each pass calls LogGet with the same WhereStr and j, then copies the current row
                ' from dr2 by column position. LogNo and LogDate are read without a null check,
                ' while every text column turns NULL into an empty string.
                If LogGet(cn2, "VelvoMex5", "LogFile", WhereStr, j, "280") = False Then
                    End
                    Exit Sub
                End If
                With LogA(i)
                    .LogNo = dr2.GetInt32(0)
                    .LogDate = dr2.GetDateTime(1)
                    If dr2.IsDBNull(2) = False Then
                        .LogCode = dr2.GetString(2)
                    Else
                        .LogCode = ""
                    End If
                    If dr2.IsDBNull(3) = False Then
                        .UID = dr2.GetString(3)
                    Else
                        .UID = ""
                    End If
                    If dr2.IsDBNull(4) = False Then
                        .Name = dr2.GetString(4)
                    Else
                        .Name = ""
                    End If
                    If dr2.IsDBNull(5) = False Then
                        .LogData1 = dr2.GetString(5)
                    Else
                        .LogData1 = ""
                    End If
                    If dr2.IsDBNull(6) = False Then
                        .LogData2 = dr2.GetString(6)
                    Else
                        .LogData2 = ""
                    End If
                    If dr2.IsDBNull(7) = False Then
                        .LogData3 = dr2.GetString(7)
                    Else
                        .LogData3 = ""
                    End If
                    If dr2.IsDBNull(8) = False Then
                        .LogData4 = dr2.GetString(8)
                    Else
                        .LogData4 = ""
                    End If
                    If dr2.IsDBNull(9) = False Then
                        .LogData5 = dr2.GetString(9)
                    Else
                        .LogData5 = ""
                    End If
                    If dr2.IsDBNull(10) = False Then
                        .LogData6 = dr2.GetString(10)
                    Else
                        .LogData6 = ""
                    End If
                    If dr2.IsDBNull(11) = False Then
                        .LogData7 = dr2.GetString(11)
                    Else
                        .LogData7 = ""
                    End If
                    If dr2.IsDBNull(12) = False Then
                        .LogData8 = dr2.GetString(12)
                    Else
                        .LogData8 = ""
                    End If
                    If dr2.IsDBNull(13) = False Then
                        .LogData9 = dr2.GetString(13)
                    Else
                        .LogData9 = ""
                    End If
                    If dr2.IsDBNull(14) = False Then
                        .LogData10 = dr2.GetString(14)
                    Else
                        .LogData10 = ""
                    End If
                End With
            Next
        End If
        ' cn2 stays open through every LogGet call and is closed once, after the loop.
        If DBClose(cn2, "281") = False Then
            End
            Exit Sub
        End If

    End Sub
#End Region
End Module
