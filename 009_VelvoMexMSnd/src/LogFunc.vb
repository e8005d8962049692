' Records audit entries into the LogFile table of the VelvoMex5 database and reads or purges them
' again. A caller resets a LogFile_STR with LogWkClear, fills it, and passes it to LogSelectWrite,
' which checks the matching event switch in ControlInfo before handing the entry to LogWrite.
' LogRead and LogClear build the same date and UID filter, then either fetch the rows into an
' array or delete them and compact the database file. Each routine opens and closes the shared
' connection cn2 around its own work. A failed database step ends the whole process through End
' instead of returning to the caller.
Imports JRO


Module LogFunc

    ''' <summary>
    ''' Resets every text field to an empty string and stamps the current time, so a structure
    ''' reused across entries carries nothing over from the previous one. Empty LogData fields later
    ''' become NULL in LogWrite.
    ''' </summary>
    Public Sub LogWkClear(ByRef LogWk As LogFile_STR)


        LogWk.LogDate = DateAndTime.Now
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

    Public Sub LogWrite(ByVal LogWk As LogFile_STR)
        ' F holds the column list and V the matching value list for one INSERT, so both must name
        ' the same fourteen columns in the same order.
        Dim F As String
        Dim V As String

        F = "LogDate, LogCode, UID, Name, LogData1, LogData2, LogData3, LogData4, LogData5" _
      & ", LogData6, LogData7, LogData8, LogData9, LogData10"
        ' The four header fields are always written as quoted text, even when empty. Each embedded
        ' single quote is doubled, so a name O'Neil goes into the statement as 'O''Neil' and is
        ' stored with one quote.
        V = "'" & Format(LogWk.LogDate) & "', '" & Replace(LogWk.LogCode, "'", "''") & "', '" & Replace(LogWk.UID, "'", "''") _
        & "', '" & Replace(LogWk.Name, "'", "''") & "', "
        ' Each LogData field becomes NULL when empty rather than an empty string, which is why
        ' LogRead has to map NULL back to empty text.
        If LogWk.LogData1 <> "" Then

            V = V & "'" & Replace(LogWk.LogData1, "'", "''") & "', "
        Else
            V = V & "NULL, "
        End If

        If LogWk.LogData2 <> "" Then

            V = V & "'" & Replace(LogWk.LogData2, "'", "''") & "', "
        Else
            V = V & "NULL, "
        End If

        If LogWk.LogData3 <> "" Then

            V = V & "'" & Replace(LogWk.LogData3, "'", "''") & "', "
        Else
            V = V & "NULL, "
        End If

        If LogWk.LogData4 <> "" Then

            V = V & "'" & Replace(LogWk.LogData4, "'", "''") & "', "
        Else
            V = V & "NULL, "
        End If

        If LogWk.LogData5 <> "" Then

            V = V & "'" & Replace(LogWk.LogData5, "'", "''") & "', "
        Else
            V = V & "NULL, "
        End If

        If LogWk.LogData6 <> "" Then

            V = V & "'" & Replace(LogWk.LogData6, "'", "''") & "', "
        Else
            V = V & "NULL, "
        End If

        If LogWk.LogData7 <> "" Then

            V = V & "'" & Replace(LogWk.LogData7, "'", "''") & "', "
        Else
            V = V & "NULL, "
        End If

        If LogWk.LogData8 <> "" Then

            V = V & "'" & Replace(LogWk.LogData8, "'", "''") & "', "
        Else
            V = V & "NULL, "
        End If

        If LogWk.LogData9 <> "" Then

            V = V & "'" & Replace(LogWk.LogData9, "'", "''") & "', "
        Else
            V = V & "NULL, "
        End If

        If LogWk.LogData10 <> "" Then

            ' The last value takes no trailing comma and space, which keeps V aligned with F.
            V = V & "'" & Replace(LogWk.LogData10, "'", "''") & "'"
        Else
            V = V & "NULL"
        End If

        ' The connection is opened for this single insert and closed right after it. A failure at
        ' any of the three steps stops the program with End rather than returning to the caller.
        If DBOpen(cn2, "VelvoMex5", "273") = False Then
            End
        End If

        If LogInsert(cn2, "VelvoMex5", "LogFile", F, V, "274") = False Then
            End
        End If

        If DBClose(cn2, "275") = False Then
            End
        End If

    End Sub

    ''' <summary>
    ''' Sw picks one of nineteen event kinds, each tied to an on/off switch in ControlInfo, and a
    ''' disabled switch returns without writing. A Sw outside 1 to 19 matches no case, so that entry
    ''' is always written. ControlInfo must already hold the switch settings when this runs.
    ''' </summary>
    Public Sub LogSelectWrite(ByVal Sw As Integer, ByVal LogWk As LogFile_STR)

        Select Case Sw
            Case 1
                If ControlInfo.LogLoginout = False Then
                    Return
                End If
            Case 2
                If ControlInfo.LogPWDChange = False Then
                    Return
                End If
            Case 3
                If ControlInfo.LogQAChange = False Then
                    Return
                End If

            Case 4
                If ControlInfo.LogDAddrChange = False Then
                    Return
                End If
            Case 5
                If ControlInfo.LogRAddrChange = False Then
                    Return
                End If
            Case 6
                If ControlInfo.LogRoleChange = False Then
                    Return
                End If
            Case 7
                If ControlInfo.LogOtherProfileChange = False Then
                    Return
                End If
            Case 8
                If ControlInfo.LogSend = False Then
                    Return
                End If
            Case 9
                If ControlInfo.LogSendConfirm = False Then
                    Return
                End If
            Case 10
                If ControlInfo.LogResultSave = False Then
                    Return
                End If
            Case 11
                If ControlInfo.LogAttachResultSave = False Then
                    Return
                End If
            Case 12
                If ControlInfo.LogSendCancel = False Then
                    Return
                End If
            Case 13
                If ControlInfo.LogRead = False Then
                    Return
                End If
            Case 14
                If ControlInfo.LogAttachSave = False Then
                    Return
                End If
            Case 15
                If ControlInfo.LogResAttachSave = False Then
                    Return
                End If
            Case 16
                If ControlInfo.LogResponse = False Then
                    Return
                End If
            Case 17
                If ControlInfo.LogAttachResponse = False Then
                    Return
                End If
            Case 18
                If ControlInfo.LogTimerDelete = False Then
                    Return
                End If
            Case 19
                If ControlInfo.LogTimerDelDataDelete = False Then
                    Return
                End If
        End Select

        Call LogWrite(LogWk)

    End Sub

    ''' <summary>
    ''' Deletes the log rows that match a date range and UID filter, then compacts the database file
    ''' so the space freed by the deletion is given back.
    ''' </summary>
    Public Sub LogClear(ByVal Term As Boolean, ByVal Ft As Date, ByVal Tt As Date, _
    ByVal Kind As Integer, ByVal LID As String, ByRef LogA() As LogFile_STR, ByRef Lcnt As Integer)
        Dim Wh As String
        Dim NewDBPath As String
        Dim OldDBPath As String
        Dim OldConnection As String
        Dim NewConnection As String

        Wh = ""
        ' With Term False the filter covers whole days from Ft through Tt, because the upper bound
        ' is midnight after Tt. When Ft and Tt fall on the same day, the condition becomes LogDate
        ' >= that day AND LogDate < the next day, so entries late on Tt are still included. Dates
        ' are written as #yyyy-MM-dd# in the invariant culture so the Jet SQL literal does not
        ' depend on the machine's regional format.
        If Term = False Then
            Wh &= "LogDate >= #" & Ft.Date.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & _
                "# AND LogDate < #" & _
                DateAdd(DateInterval.Day, 1, Tt.Date).ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "#"
        End If
        ' Kind 0 matches any UID, 1 matches LID, and any other value matches the UID the timer
        ' jobs log under, '00000000'.
        If Kind <> 0 Then
            ' AND is added only when a date condition already exists, so with Term True the filter
            ' is just the UID test.
            If Wh <> "" Then
                Wh &= " AND "
            End If
            If Kind = 1 Then
                Wh &= "UID = '" & Replace(LID, "'", "''") & "'"
            Else
                Wh &= "UID = '00000000'"
            End If
        End If
        ' The delete runs in its own open-close cycle. The connection is closed before compaction
        ' because compacting needs the file free of open connections.
        If DBOpen(cn2, "VelvoMex5", "282") = False Then
            End
        End If
        If LogDelete(cn2, "VelvoMex5", "LogFile", Wh, "283") = False Then
            End
        End If
        If DBClose(cn2, "284") = False Then
            End
        End If

        ' Compaction writes a compacted copy named NewVelvoMex5 beside the original, copies it
        ' back over VelvoMex5, and then removes the copy. The original is replaced only after
        ' CompactDatabase has finished.
        Dim engine As JetEngine = New JetEngineClass

        Try
            OldDBPath = DBPath & "\VelvoMex5." & Ext
            NewDBPath = DBPath & "\NewVelvoMex5." & Ext

            OldConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Jet OLEDB:Database Password='YOUR_DB_PASSWORD';" & "Data Source=" & OldDBPath
            NewConnection = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Jet OLEDB:Database Password='YOUR_DB_PASSWORD';" & "Data Source=" & NewDBPath

            ' A leftover copy from an earlier run is removed first, because CompactDatabase will
            ' not write into an existing target file. File.Delete does nothing when the file is
            ' absent.
            System.IO.File.Delete(NewDBPath)

            CType(engine, IJetEngine).CompactDatabase(OldConnection, NewConnection)

            ' Overwrite is True so the compacted file replaces the original in place.
            System.IO.File.Copy(NewDBPath, OldDBPath, True)
            System.IO.File.Delete(NewDBPath)

        Catch ex As Exception


        End Try


    End Sub

    ''' <summary>
    ''' Fetches the matching log rows into LogA and reports how many there are in Lcnt. It uses the
    ''' same date and UID filter rules as LogClear.
    ''' </summary>
    Public Sub LogRead(ByVal Term As Boolean, ByVal Ft As Date, ByVal Tt As Date, _
    ByVal Kind As Integer, ByVal LID As String, ByRef LogA() As LogFile_STR, ByRef Lcnt As Integer)
        Dim Wh As String
        Dim i As Integer
        Dim k As Integer

        Wh = ""
        If Term = False Then
            Wh &= "LogDate >= #" & Ft.Date.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & _
                "# AND LogDate < #" & _
                DateAdd(DateInterval.Day, 1, Tt.Date).ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "#"
        End If
        If Kind <> 0 Then
            If Wh <> "" Then
                Wh &= " AND "
            End If
            If Kind = 1 Then
                Wh &= "UID = '" & Replace(LID, "'", "''") & "'"
            Else
                Wh &= "UID = '00000000'"
            End If
        End If
        If DBOpen(cn2, "VelvoMex5", "278") = False Then
            End
        End If
        ' Lcnt is filled by the count query before any row is read. It sets both the array size
        ' and the number of LogGet calls.
        If LogCountGet(cn2, "VelvoMex5", "LogFile", Wh, Lcnt, "279") = False Then
            End
        End If
        If Lcnt > 0 Then
            ' ReDim LogA(Lcnt) makes indices 0 to Lcnt, and rows go into 1 to Lcnt. For three
            ' matches, LogA(1) to LogA(3) are filled and LogA(0) stays empty. When the count is
            ' zero, the array is left as the caller passed it.
            ReDim LogA(Lcnt)
            k = 0
            For i = 1 To Lcnt
                ' LogGet is called with the filter and k before each row, and the fields below are
                ' then read from dr2 by column index. Column 0 is LogNo, 1 is LogDate, and 2 to 14
                ' are the text columns, so the reads depend on the table's column order.
                If LogGet(cn2, "VelvoMex5", "LogFile", Wh, k, "280") = False Then
                    End
                End If
                With LogA(i)
                    .LogNo = dr2.GetInt32(0)
                    .LogDate = dr2.GetDateTime(1)
                    ' Text columns may be NULL, since LogWrite stores NULL for empty LogData
                    ' fields. Each one is turned back into an empty string so callers never see
                    ' Nothing.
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
        If DBClose(cn2, "281") = False Then
            End
        End If
    End Sub


End Module
