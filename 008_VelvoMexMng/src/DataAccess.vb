''' <summary>
''' Copies database rows into the DataArea structures and resets those structures to defaults.
''' Columns are always read by ordinal position, so each routine depends on the exact column order
''' of its table. The per-row readers take a reader the caller has already placed on a row.
''' ControlRead and ControlWrite work on the shared cn1/cmd1/dr1 objects without opening them.
''' ControlInfoReadAgain, TreeDataGet and IndSectionUseCheck open cn1 themselves and close it before
''' returning. Every failed DBOpen, RecordGet, RecordCountGet, RecordUpdate or DBClose is handed to
''' EndApp.
''' </summary>
Module DataAccess

    '*******************************************************************************
    '*  å†æ¤œç´¢è¨­å®šæƒ…å ±ã‚’èª­ã¿è¾¼ã¿å‡¦ç†
    '*  Args    : (I) ã‚³ãƒ³ãƒˆãƒ­ãƒ¼ãƒ«æƒ…å ±
    '*******************************************************************************
    Public Sub ControlRead(ByRef CtrlWk As DataArea.ControlInfo_STR)
        Dim RecCount As Integer

        ' RecCount is zeroed before RecordGet receives it, the same pattern TreeDataGet uses for
        ' its row reads; the copies below assume dr1 is now on the ControlInfo row.
        RecCount = 0
        ' ControlRead does not open cn1 itself. The caller must already have VelvoMex1 open, as
        ' ControlInfoReadAgain does.
        If RecordGet(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", "", RecCount, "40") = False Then
            EndApp()
        End If

        ' Ordinals 0 to 62 must match the ControlInfo column order exactly; GetBoolean and
        ' GetInt32 raise an exception on a null column, so only the string columns further down
        ' tolerate nulls.
        CtrlWk.AllRight = dr1.GetBoolean(0)
        CtrlWk.RightMethod = dr1.GetBoolean(1)
        CtrlWk.NRight = dr1.GetBoolean(2)
        CtrlWk.IndRight = dr1.GetBoolean(3)
        CtrlWk.MailNotice = dr1.GetBoolean(4)
        CtrlWk.SelfEntry = dr1.GetBoolean(5)
        CtrlWk.LogLoginout = dr1.GetBoolean(6)
        CtrlWk.LogPWDChange = dr1.GetBoolean(7)
        CtrlWk.LogQAChange = dr1.GetBoolean(8)
        CtrlWk.LogDAddrChange = dr1.GetBoolean(9)
        CtrlWk.LogRAddrChange = dr1.GetBoolean(10)
        CtrlWk.LogRoleChange = dr1.GetBoolean(11)
        CtrlWk.LogOtherProfileChange = dr1.GetBoolean(12)
        CtrlWk.LogSend = dr1.GetBoolean(13)
        CtrlWk.LogSendConfirm = dr1.GetBoolean(14)
        CtrlWk.LogResultSave = dr1.GetBoolean(15)
        CtrlWk.LogAttachResultSave = dr1.GetBoolean(16)
        CtrlWk.LogSendCancel = dr1.GetBoolean(17)
        CtrlWk.LogRead = dr1.GetBoolean(18)
        CtrlWk.LogAttachSave = dr1.GetBoolean(19)
        CtrlWk.LogResAttachSave = dr1.GetBoolean(20)
        CtrlWk.LogResponse = dr1.GetBoolean(21)
        CtrlWk.LogAttachResponse = dr1.GetBoolean(22)
        CtrlWk.LogTimerDelete = dr1.GetBoolean(23)
        CtrlWk.LogTimerDelDataDelete = dr1.GetBoolean(24)
        ' The integer settings are copied with no range check; ControlWkClear holds the values
        ' used when no row has been read, for example TimeLimit 180 and LogTimeLimit 360.
        CtrlWk.TimeLimit = dr1.GetInt32(25)
        CtrlWk.LogTimeLimit = dr1.GetInt32(26)
        CtrlWk.TimerOperationTime = dr1.GetInt32(27)
        CtrlWk.TimerOperationDay = dr1.GetInt32(28)
        CtrlWk.TimerOperationRetry = dr1.GetInt32(29)
        CtrlWk.ExpireDateDisp = dr1.GetBoolean(30)
        CtrlWk.DispControl = dr1.GetBoolean(31)
        CtrlWk.LoginControl = dr1.GetBoolean(32)
        CtrlWk.ModeStatue = dr1.GetBoolean(33)
        CtrlWk.EvalVersion = dr1.GetBoolean(34)
        CtrlWk.EvalCount = dr1.GetInt32(35)
        ' String columns follow one rule: a database null becomes an empty string, so callers can
        ' compare against "" and never see Nothing. This covers ordinals 36, 37, 39, 50 to 55, 58
        ' and 62.
        If dr1.IsDBNull(36) = False Then
            CtrlWk.LisenseInfo1 = dr1.GetString(36)
        Else
            CtrlWk.LisenseInfo1 = ""
        End If
        If dr1.IsDBNull(37) = False Then
            CtrlWk.SuperPWD = dr1.GetString(37)
        Else
            CtrlWk.SuperPWD = ""
        End If
        CtrlWk.LoginTimeLimit = dr1.GetInt32(38)
        If dr1.IsDBNull(39) = False Then
            CtrlWk.LisenseInfo2 = dr1.GetString(39)
        Else
            CtrlWk.LisenseInfo2 = ""
        End If
        CtrlWk.NoActionTimeOut = dr1.GetInt32(40)

        ' Ordinals 41 to 49 are the nine UserInfo flags, read in the same order ControlWkClear
        ' resets them to False.
        CtrlWk.UserInfoRole = dr1.GetBoolean(41)
        CtrlWk.UserInfoDOB = dr1.GetBoolean(42)
        CtrlWk.UserInfoAddr = dr1.GetBoolean(43)
        CtrlWk.UserInfoTelNo = dr1.GetBoolean(44)
        CtrlWk.UserInfoDAddr = dr1.GetBoolean(45)
        CtrlWk.UserInfoRAddr = dr1.GetBoolean(46)
        CtrlWk.UserInfoQuestion = dr1.GetBoolean(47)
        CtrlWk.UserInfoAnswer = dr1.GetBoolean(48)
        CtrlWk.UserInfoFree = dr1.GetBoolean(49)
        If dr1.IsDBNull(50) = False Then
            CtrlWk.LisenseInfo3 = dr1.GetString(50)
        Else
            CtrlWk.LisenseInfo3 = ""
        End If
        If dr1.IsDBNull(51) = False Then
            CtrlWk.SMTPServer = dr1.GetString(51)
        Else
            CtrlWk.SMTPServer = ""
        End If
        If dr1.IsDBNull(52) = False Then
            CtrlWk.SenderAddr = dr1.GetString(52)
        Else
            CtrlWk.SenderAddr = ""
        End If
        If dr1.IsDBNull(53) = False Then
            CtrlWk.Reserve1 = dr1.GetString(53)
        Else
            CtrlWk.Reserve1 = ""
        End If
        If dr1.IsDBNull(54) = False Then
            CtrlWk.Reserve2 = dr1.GetString(54)
        Else
            CtrlWk.Reserve2 = ""
        End If
        If dr1.IsDBNull(55) = False Then
            CtrlWk.Other1 = dr1.GetString(55)
        Else
            CtrlWk.Other1 = ""
        End If
        ' Other2 and Other3 are read as Boolean and Int32 although Other1 is a string, so the
        ' column types at 55 to 57 must differ accordingly, or the read raises an exception here.
        CtrlWk.Other2 = dr1.GetBoolean(56)
        CtrlWk.Other3 = dr1.GetInt32(57)

        If dr1.IsDBNull(58) = False Then
            CtrlWk.RegName = dr1.GetString(58)
        Else
            CtrlWk.RegName = ""
        End If
        ' Ordinal 62 is the last column read; a column appended after it needs no change here, but
        ' one inserted earlier shifts every later ordinal.
        CtrlWk.NoAuthSectDisp = dr1.GetBoolean(59)
        CtrlWk.Reserve3 = dr1.GetInt32(60)
        CtrlWk.Reserve4 = dr1.GetBoolean(61)
        If dr1.IsDBNull(62) = False Then
            CtrlWk.Reserve5 = dr1.GetString(62)
        Else
            CtrlWk.Reserve5 = ""
        End If

    End Sub

    '*******************************************************************************
    '*  Control_Info ãƒ†ãƒ¼ãƒ–ãƒ«ã®å†…å®¹ã‚’æ›´æ–°ã™ã‚‹å‡¦ç†
    '*
    '*    å¼•æ•°    : (I) ã‚³ãƒ³ãƒˆãƒ­ãƒ¼ãƒ«æƒ…å ±ãƒ¯ãƒ¼ã‚¯é ˜åŸŸ
    '*******************************************************************************
    Public Sub ControlWrite(ByRef CtrlWk As DataArea.ControlInfo_STR)
        Dim sqlstr As String

        ' sqlstr starts empty and SQLCreate.ControlInfoValues fills it with the full update text.
        ' CtrlWk is never read in this method, so the values written come from whatever that
        ' routine uses.
        sqlstr = ""
        ' å…¨æ›´æ–°ç”¨ SQL æ–‡ã®ä½œæˆ
        SQLCreate.ControlInfoValues(sqlstr)

        ' Nothing here opens cn1, so, as with ControlRead, the update runs on whatever connection
        ' the caller has already opened.
        If RecordUpdate(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", "", "", sqlstr, "104") = False Then
            EndApp()
        End If

    End Sub

    ''' <summary>
    ''' Copies the current row of a caller-supplied reader into UIF by ordinals 0 to 23; it never
    ''' calls Read, so the caller controls positioning and iteration.
    ''' </summary>
    Public Sub UserInfoRead(ByRef dr As OleDb.OleDbDataReader, ByRef UIF As DataArea.UserInfo_STR)
        UIF.EntryDate = dr.GetDateTime(0)
        If dr.IsDBNull(1) = False Then
            UIF.UID = dr.GetString(1)
        Else
            UIF.UID = ""
        End If
        If dr.IsDBNull(2) = False Then
            UIF.PWD = dr.GetString(2)
        Else
            UIF.PWD = ""
        End If
        If dr.IsDBNull(3) = False Then
            UIF.Name = dr.GetString(3)
        Else
            UIF.Name = ""
        End If
        If dr.IsDBNull(4) = False Then
            UIF.Role = dr.GetString(4)
        Else
            UIF.Role = ""
        End If
        ' Kind and DOB have no null check, unlike the text columns around them, so a null in
        ' either raises an exception.
        UIF.Kind = dr.GetBoolean(5)
        If dr.IsDBNull(6) = False Then
            UIF.SCode = dr.GetString(6)
        Else
            UIF.SCode = ""
        End If
        UIF.DOB = dr.GetInt32(7)
        If dr.IsDBNull(8) = False Then
            UIF.Addr = dr.GetString(8)
        Else
            UIF.Addr = ""
        End If
        If dr.IsDBNull(9) = False Then
            UIF.TelNo = dr.GetString(9)
        Else
            UIF.TelNo = ""
        End If
        If dr.IsDBNull(10) = False Then
            UIF.Free = dr.GetString(10)
        Else
            UIF.Free = ""
        End If
        If dr.IsDBNull(11) = False Then
            UIF.DAddr = dr.GetString(11)
        Else
            UIF.DAddr = ""
        End If
        If dr.IsDBNull(12) = False Then
            UIF.RAddr = dr.GetString(12)
        Else
            UIF.RAddr = ""
        End If
        ' CloseMark, Closedate and Question are read directly; when no row is read, UserWkClear
        ' supplies False, the current time and -1 for them.
        UIF.CloseMark = dr.GetBoolean(13)
        UIF.Closedate = dr.GetDateTime(14)
        UIF.Question = dr.GetInt32(15)
        If dr.IsDBNull(16) = False Then
            UIF.Answer = dr.GetString(16)
        Else
            UIF.Answer = ""
        End If
        If dr.IsDBNull(17) = False Then
            UIF.NRightFName = dr.GetString(17)
        Else
            UIF.NRightFName = ""
        End If
        If dr.IsDBNull(18) = False Then
            UIF.NRightColCode = dr.GetString(18)
        Else
            UIF.NRightColCode = ""
        End If
        If dr.IsDBNull(19) = False Then
            UIF.IRightFName = dr.GetString(19)
        Else
            UIF.IRightFName = ""
        End If
        If dr.IsDBNull(20) = False Then
            UIF.IRightColCode = dr.GetString(20)
        Else
            UIF.IRightColCode = ""
        End If
        ' The three Reserve columns mix Int32, Boolean and String, matching the order used in
        ' UserWkClear.
        UIF.Reserve1 = dr.GetInt32(21)
        UIF.Reserve2 = dr.GetBoolean(22)
        If dr.IsDBNull(23) = False Then
            UIF.Reserve3 = dr.GetString(23)
        Else
            UIF.Reserve3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns True when either code appears at least once in IndSectionInfo.SCode. Scode is
    ''' checked first and Ecode only if Scode found nothing. For example, Scode "" and Ecode "A01"
    ''' with one matching row gives True. Empty codes are never queried, so two empty codes give
    ''' False, although the database is still opened and closed.
    ''' </summary>
    Public Function IndSectionUseCheck(ByVal Scode As String, ByVal Ecode As String) As Boolean
        Dim sqlstr As String
        Dim recCnt As Integer
        Dim Flag As Boolean
        Flag = False

        ' The check opens VelvoMex2 on cn1 and closes it again before returning.
        If DBOpen(cn1, "VelvoMex2", "229") = False Then
            EndApp()
        End If
        recCnt = 0
        If Scode <> "" Then
            ' Doubling each single quote keeps the code inside one SQL string literal, so O'Hara
            ' becomes 'O''Hara'.
            sqlstr = "SCode = '" & Replace(Scode, "'", "''") & "'"
            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", sqlstr, recCnt, "230") = False Then
                EndApp()
            End If
        End If
        ' Any positive count counts as in use, so duplicate SCode rows still give True.
        If recCnt > 0 Then
            Flag = True
        Else
            ' Resetting recCnt makes the Ecode result depend only on the second count and not on
            ' the first.
            recCnt = 0
            If Ecode <> "" Then
                sqlstr = "SCode = '" & Replace(Ecode, "'", "''") & "'"
                If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", sqlstr, recCnt, "231") = False Then
                    EndApp()
                End If
            End If
            If recCnt > 0 Then
                Flag = True
            End If
        End If
        ' The close runs on every path, including when both codes were empty and no count was
        ' taken.
        If DBClose(cn1, "232") = False Then
            EndApp()
        End If

        IndSectionUseCheck = Flag
    End Function

    ''' <summary>
    ''' Uses the same ten-column layout and field handling as SectionInfoRead, and both fill
    ''' SectionInfo_STR, so a column change must be made in both.
    ''' </summary>
    Public Sub IndSectionInfoRead(ByRef dr As OleDb.OleDbDataReader, ByRef IndSectionInfo As DataArea.SectionInfo_STR)
        IndSectionInfo.SNo = dr.GetInt32(0)
        If dr.IsDBNull(1) = False Then
            IndSectionInfo.SCode = dr.GetString(1)
        Else
            IndSectionInfo.SCode = ""
        End If
        If dr.IsDBNull(2) = False Then
            IndSectionInfo.Name = dr.GetString(2)
        Else
            IndSectionInfo.Name = ""
        End If
        If dr.IsDBNull(3) = False Then
            IndSectionInfo.NRightFName = dr.GetString(3)
        Else
            IndSectionInfo.NRightFName = ""
        End If
        If dr.IsDBNull(4) = False Then
            IndSectionInfo.NRightColCode = dr.GetString(4)
        Else
            IndSectionInfo.NRightColCode = ""
        End If
        If dr.IsDBNull(5) = False Then
            IndSectionInfo.IRightFName = dr.GetString(5)
        Else
            IndSectionInfo.IRightFName = ""
        End If
        If dr.IsDBNull(6) = False Then
            IndSectionInfo.IRightColCode = dr.GetString(6)
        Else
            IndSectionInfo.IRightColCode = ""
        End If

        ' Reserve1 and Reserve2 are read without null checks; only Reserve3 falls back to "".
        IndSectionInfo.Reserve1 = dr.GetInt32(7)
        IndSectionInfo.Reserve2 = dr.GetBoolean(8)
        If dr.IsDBNull(9) = False Then
            IndSectionInfo.Reserve3 = dr.GetString(9)
        Else
            IndSectionInfo.Reserve3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Layout: 0 number, 1 code, 2 name, 3 to 6 the NRight/IRight fields, 7 to 9 the Reserve
    ''' fields. TreeDataGet reads SectionInfo rows by these same ordinals through dr3, so a layout
    ''' change affects both.
    ''' </summary>
    Public Sub SectionInfoRead(ByRef dr As OleDb.OleDbDataReader, ByRef SectionInfo As DataArea.SectionInfo_STR)
        SectionInfo.SNo = dr.GetInt32(0)
        If dr.IsDBNull(1) = False Then
            SectionInfo.SCode = dr.GetString(1)
        Else
            SectionInfo.SCode = ""
        End If
        If dr.IsDBNull(2) = False Then
            SectionInfo.Name = dr.GetString(2)
        Else
            SectionInfo.Name = ""
        End If
        If dr.IsDBNull(3) = False Then
            SectionInfo.NRightFName = dr.GetString(3)
        Else
            SectionInfo.NRightFName = ""
        End If
        If dr.IsDBNull(4) = False Then
            SectionInfo.NRightColCode = dr.GetString(4)
        Else
            SectionInfo.NRightColCode = ""
        End If
        If dr.IsDBNull(5) = False Then
            SectionInfo.IRightFName = dr.GetString(5)
        Else
            SectionInfo.IRightFName = ""
        End If
        If dr.IsDBNull(6) = False Then
            SectionInfo.IRightColCode = dr.GetString(6)
        Else
            SectionInfo.IRightColCode = ""
        End If

        SectionInfo.Reserve1 = dr.GetInt32(7)
        SectionInfo.Reserve2 = dr.GetBoolean(8)
        If dr.IsDBNull(9) = False Then
            SectionInfo.Reserve3 = dr.GetString(9)
        Else
            SectionInfo.Reserve3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Reads only the first three ArcInfo columns; TreeDataGet reads the same three ordinals inline
    ''' rather than calling this.
    ''' </summary>
    Public Sub ArcInfoRead(ByRef dr As OleDb.OleDbDataReader, ByRef Arc As DataArea.ArcInfo_STR)
        Arc.ArcNo = dr.GetInt32(0)
        If dr.IsDBNull(1) = False Then
            Arc.SCode = dr.GetString(1)
        Else
            Arc.SCode = ""
        End If
        If dr.IsDBNull(2) = False Then
            Arc.ECode = dr.GetString(2)
        Else
            Arc.ECode = ""
        End If

    End Sub

    '************************************************************************
    '*  æ©Ÿèƒ½    : ãƒ„ãƒªãƒ¼ç”¨ãƒ‡ãƒ¼ã‚¿å–å¾—å‡¦ç†
    '*  Name    : TreeDataGet
    '*  Args    : (O) ãƒ‡ãƒ¼ã‚¿ä»¶æ•°
    '************************************************************************
    Public Sub TreeDataGet(ByRef Rcnt As Integer)
        ' Builds SectionDispWk from ArcInfo. For each ArcInfo row it resolves SCode and ECode
        ' against SectionInfo and keeps the row only when ECode resolves to exactly one section.
        ' Rcnt ends as the caller's starting value plus the number of rows kept.
        Dim RecCount As Integer
        Dim SecCount As Integer
        Dim i As Integer
        Dim sqlstr As String
        Dim RFlg As Boolean
        Dim j As Integer

        ' TreeDataGet opens VelvoMex2 on cn1 and closes it before returning. It needs no
        ' connection from the caller.
        If DBOpen(cn1, "VelvoMex2", "221") = False Then
            EndApp()
        End If

        RecCount = 0
        ' The count taken first sets the number of loop passes; with zero ArcInfo rows nothing is
        ' read, SectionDispWk is left untouched, and the connection is still closed.
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", "", RecCount, "222") = False Then
            EndApp()
        End If
        If RecCount > 0 Then
            ' i is set to 0 once and passed to each RecordGet call; nothing in this loop changes
            ' it.
            i = 0
            For j = 1 To RecCount
                ' RFlg is cleared for each ArcInfo row and set only in the ECode branch.
                RFlg = False
                If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", "", i, "223") = False Then
                    EndApp()
                End If

                ' Clearing the shared temp on each pass stops values from leaking between rows.
                ' For example, ENo and the NRight/IRight fields of one row would otherwise carry
                ' over to a row whose ECode finds no section.
                SectionDispTempInit()
                SectionDispTemp.ArcNo = dr1.GetInt32(0)
                If dr1.IsDBNull(1) = False Then
                    SectionDispTemp.SCode = dr1.GetString(1)
                Else
                    SectionDispTemp.SCode = ""
                End If
                ' SName stays empty unless SCode resolves below, so an unmatched source code shows
                ' a blank name, not a stale one.
                SectionDispTemp.SName = ""
                If dr1.IsDBNull(2) = False Then
                    SectionDispTemp.ECode = dr1.GetString(2)
                Else
                    SectionDispTemp.ECode = ""
                End If
                SectionDispTemp.EName = ""
                ' SectionInfo lookups use cmd3 and dr3, a separate pair from the cmd1/dr1 that
                ' read the ArcInfo row.
                If SectionDispTemp.SCode <> "" Then
                    sqlstr = "SCode = '" & Replace(SectionDispTemp.SCode, "'", "''") & "'"
                    If RecordCountGet(cn1, cmd3, dr3, "VelvoMex2", "SectionInfo", sqlstr, SecCount, "224") = False Then
                        EndApp()
                    End If
                    ' Only an exact single match fills SNo and SName; zero or duplicate matches
                    ' leave SNo 0 and SName empty, and the row can still be kept.
                    If SecCount = 1 Then
                        SecCount = 0
                        If RecordGet(cn1, cmd3, dr3, "VelvoMex2", "SectionInfo", sqlstr, SecCount, "225") = False Then
                            EndApp()
                        End If
                        ' dr3 ordinals follow the SectionInfoRead layout: 0 is the section number
                        ' and 2 its name; column 1 is skipped because the code is already known.
                        SectionDispTemp.SNo = dr3.GetInt32(0)
                        If dr3.IsDBNull(2) = False Then
                            SectionDispTemp.SName = dr3.GetString(2)
                        Else
                            SectionDispTemp.SName = ""
                        End If
                    End If
                End If
                If SectionDispTemp.ECode <> "" Then
                    sqlstr = "SCode = '" & Replace(SectionDispTemp.ECode, "'", "''") & "'"
                    If RecordCountGet(cn1, cmd3, dr3, "VelvoMex2", "SectionInfo", sqlstr, SecCount, "226") = False Then
                        EndApp()
                    End If
                    ' The ECode side copies more than the SCode side: number, name, the rights
                    ' fields and the Reserve fields all come from the matched section.
                    If SecCount = 1 Then
                        SecCount = 0
                        If RecordGet(cn1, cmd3, dr3, "VelvoMex2", "SectionInfo", sqlstr, SecCount, "227") = False Then
                            EndApp()
                        End If

                        SectionDispTemp.ENo = dr3.GetInt32(0)

                        If dr3.IsDBNull(2) = False Then
                            SectionDispTemp.EName = dr3.GetString(2)
                        Else
                            SectionDispTemp.EName = ""
                        End If
                        If dr3.IsDBNull(3) = False Then
                            SectionDispTemp.NRightFName = dr3.GetString(3)
                        Else
                            SectionDispTemp.NRightFName = ""
                        End If
                        If dr3.IsDBNull(4) = False Then
                            SectionDispTemp.NRightColCode = dr3.GetString(4)
                        Else
                            SectionDispTemp.NRightColCode = ""
                        End If
                        If dr3.IsDBNull(5) = False Then
                            SectionDispTemp.IRightFName = dr3.GetString(5)
                        Else
                            SectionDispTemp.IRightFName = ""
                        End If
                        If dr3.IsDBNull(6) = False Then
                            SectionDispTemp.IRightColCode = dr3.GetString(6)
                        Else
                            SectionDispTemp.IRightColCode = ""
                        End If

                        SectionDispTemp.Reserve1 = dr3.GetInt32(7)
                        SectionDispTemp.Reserve2 = dr3.GetBoolean(8)
                        If dr3.IsDBNull(9) = False Then
                            SectionDispTemp.Reserve3 = dr3.GetString(9)
                        Else
                            SectionDispTemp.Reserve3 = ""
                        End If

                        ' Only a uniquely resolved ECode marks the row for output; a row whose
                        ' SCode resolved but whose ECode did not is dropped.
                        RFlg = True
                    End If
                End If
                ' Worked case: with ArcInfo ECodes "A" (one match), "" and "B" (two matches), and
                ' Rcnt passed in as 0, only the first row is appended and Rcnt ends at 1.
                If RFlg = True Then
                    Rcnt = Rcnt + 1
                    ' Rcnt is not reset here. When it reaches 1, ReDim without Preserve creates
                    ' bounds 0 to 1 and discards earlier contents. Later rows grow the array by
                    ' one and keep contents. Slot 0 is never filled here.
                    If Rcnt = 1 Then
                        ReDim SectionDispWk(Rcnt)
                    Else
                        ReDim Preserve SectionDispWk(Rcnt)
                    End If
                    SectionDispWk(Rcnt) = SectionDispTemp
                End If
            Next j
        End If
        ' The close runs whether or not any rows were found or kept.
        If DBClose(cn1, "228") = False Then
            EndApp()
        End If

    End Sub

    '*************************************************************************
    '*  æ©Ÿèƒ½    : éƒ¨ç½²è¡¨ç¤ºä½œæ¥­é ˜åŸŸåˆæœŸè¨­å®š
    '*  Name    : SectionDispTempInit
    '*  Args    : Nothing
    '*************************************************************************
    Private Sub SectionDispTempInit()
        ' Resets every field of the shared SectionDispTemp to 0, "" or False; TreeDataGet calls
        ' this before filling each ArcInfo row.
        SectionDispTemp.ArcNo = 0
        SectionDispTemp.SNo = 0
        SectionDispTemp.SCode = ""
        SectionDispTemp.SName = ""
        SectionDispTemp.ENo = 0
        SectionDispTemp.ECode = ""
        SectionDispTemp.EName = ""
        SectionDispTemp.NRightFName = ""
        SectionDispTemp.NRightColCode = ""
        SectionDispTemp.IRightFName = ""
        SectionDispTemp.IRightColCode = ""
        SectionDispTemp.Reserve1 = 0
        SectionDispTemp.Reserve2 = False
        SectionDispTemp.Reserve3 = ""

    End Sub

    ''' <summary>
    ''' Maps ordinals 0 to 18 of the current row. The four dates at 5, 7, 8 and 9 and all integer
    ''' and flag columns are read without null checks.
    ''' </summary>
    Public Sub DataInfoRead(ByRef dr As OleDb.OleDbDataReader, ByRef Dt As DataArea.DataInfo_STR)
        Dt.DataNo = dr.GetInt32(0)
        If dr.IsDBNull(1) = False Then
            Dt.Subject = dr.GetString(1)
        Else
            Dt.Subject = ""
        End If
        If dr.IsDBNull(2) = False Then
            Dt.UID = dr.GetString(2)
        Else
            Dt.UID = ""
        End If
        If dr.IsDBNull(3) = False Then
            Dt.Name = dr.GetString(3)
        Else
            Dt.Name = ""
        End If
        If dr.IsDBNull(4) = False Then
            Dt.SenderName = dr.GetString(4)
        Else
            Dt.SenderName = ""
        End If
        Dt.SendingDate = dr.GetDateTime(5)
        If dr.IsDBNull(6) = False Then
            Dt.Message = dr.GetString(6)
        Else
            Dt.Message = ""
        End If
        Dt.SRead = dr.GetDateTime(7)
        Dt.ERead = dr.GetDateTime(8)
        Dt.WarnningDate = dr.GetDateTime(9)
        Dt.ResPonseFlag = dr.GetInt32(10)
        Dt.AttachCount = dr.GetInt32(11)
        Dt.RAtachCount = dr.GetInt32(12)
        Dt.DelMark = dr.GetBoolean(13)
        Dt.InfiniteRead = dr.GetBoolean(14)
        If dr.IsDBNull(15) = False Then
            Dt.Key = dr.GetString(15)
        Else
            Dt.Key = ""
        End If
        Dt.NonSave = dr.GetBoolean(16)
        Dt.MailResRequest = dr.GetBoolean(17)
        Dt.MailNotice = dr.GetBoolean(18)
    End Sub

    ''' <summary>
    ''' Reads the attachment number, its owning DataNo and the file name, and turns a null name into
    ''' "".
    ''' </summary>
    Public Sub AttachFileRead(ByRef dr As OleDb.OleDbDataReader, ByRef Af As DataArea.AttachFile_STR)
        Af.AttachNo = dr.GetInt32(0)
        Af.DataNo = dr.GetInt32(1)
        If dr.IsDBNull(2) = False Then
            Af.FName = dr.GetString(2)
        Else
            Af.FName = ""
        End If
    End Sub

    '*******************************************************************************
    '*  å®›å…ˆæƒ…å ±ãƒ‡ãƒ¼ã‚¿ èª­ã¿è¾¼ã¿å‡¦ç†
    '*  Args    : (I) ãƒªãƒ¼ãƒ€ãƒ¼   : (O) å®›å…ˆæƒ…å ±èª­ã¿è¾¼ã¿é ˜åŸŸ
    '*******************************************************************************
    Public Sub AddresseeInfoRead(ByRef dr As OleDb.OleDbDataReader, ByRef Ai As DataArea.AddresseeInfo_STR)
        ' Reads ordinals 0 to 7 of the current row. Only UID and SCode tolerate nulls; the flags
        ' and both read dates must be present.
        Ai.AddrNo = dr.GetInt32(0)
        Ai.DataNo = dr.GetInt32(1)
        If dr.IsDBNull(2) = False Then
            Ai.UID = dr.GetString(2)
        Else
            Ai.UID = ""
        End If
        If dr.IsDBNull(3) = False Then
            Ai.SCode = dr.GetString(3)
        Else
            Ai.SCode = ""
        End If
        Ai.ReadMark = dr.GetBoolean(4)
        Ai.FirstReadDate = dr.GetDateTime(5)
        Ai.LastReadDate = dr.GetDateTime(6)
        Ai.MailRequest_Reserve = dr.GetBoolean(7)
    End Sub

    '*******************************************************************************
    '*  å¿œç­”æƒ…å ±ãƒ‡ãƒ¼ã‚¿ èª­ã¿è¾¼ã¿å‡¦ç†
    '*  Args    : (I) ãƒªãƒ¼ãƒ€ãƒ¼   : (O) å¿œç­”æƒ…å ±èª­ã¿è¾¼ã¿é ˜åŸŸ
    '*******************************************************************************
    Public Sub ResponseInfoRead(ByRef dr As OleDb.OleDbDataReader, ByRef RI As DataArea.ResponseInfo_STR)
        ' Reads ordinals 0 to 8; UID, Name and ResponseMessage become "" when null, and every
        ' other column is read directly.
        RI.ResponseNo = dr.GetInt32(0)
        RI.DataNo = dr.GetInt32(1)
        If dr.IsDBNull(2) = False Then
            RI.UID = dr.GetString(2)
        Else
            RI.UID = ""
        End If
        If dr.IsDBNull(3) = False Then
            RI.Name = dr.GetString(3)
        Else
            RI.Name = ""
        End If
        RI.ResponseDate = dr.GetDateTime(4)
        If dr.IsDBNull(5) = False Then
            RI.ResponseMessage = dr.GetString(5)
        Else
            RI.ResponseMessage = ""
        End If
        RI.ResponseAttachCount = dr.GetInt32(6)
        RI.MailRequest_Reserve = dr.GetBoolean(7)
        RI.ConfirmFlag_Reserve = dr.GetBoolean(8)
    End Sub

    '*******************************************************************************
    '*  å¿œç­”æ·»ä»˜æƒ…å ±ãƒ‡ãƒ¼ã‚¿ èª­ã¿è¾¼ã¿å‡¦ç†
    '*  Args    : (I) ãƒªãƒ¼ãƒ€ãƒ¼   : (O) å¿œç­”æ·»ä»˜æƒ…å ±èª­ã¿è¾¼ã¿é ˜åŸŸ
    '*******************************************************************************
    Public Sub ResponseAttachFileRead(ByRef dr As OleDb.OleDbDataReader, ByRef RA As DataArea.ResponseAttachFile_STR)
        ' Same three-column pattern as AttachFileRead, keyed by ResponseNo instead of DataNo.
        RA.ResponseAttachNo = dr.GetInt32(0)
        RA.ResponseNo = dr.GetInt32(1)
        If dr.IsDBNull(2) = False Then
            RA.FName = dr.GetString(2)
        Else
            RA.FName = ""
        End If
    End Sub
    '*******************************************************************************
    '*  å†èª­ã¿è¾¼ã¿å‡¦ç†
    '*  Args    : (O) ã‚³ãƒ³ãƒˆãƒ­ãƒ¼ãƒ«æƒ…å ±
    '*******************************************************************************
    Public Sub ControlInfoReadAgain(ByRef CI As DataArea.ControlInfo_STR)

        ' Supplies the open VelvoMex1 connection that ControlRead requires, and closes it again so
        ' cn1 is free for the VelvoMex2 routines in this module.
        If DBOpen(cn1, "VelvoMex1", "384") = False Then
            EndApp()
        End If

        ControlRead(CI)

        If DBClose(cn1, "385") = False Then
            EndApp()
        End If

    End Sub

    '*******************************************************************************
    '*  ã‚³ãƒ³ãƒˆãƒ­ãƒ¼ãƒ«ãƒ¯ãƒ¼ã‚¯é ˜åŸŸã‚¯ãƒªã‚¢å‡¦ç†
    '*  Args    : (I) ã‚³ãƒ³ãƒˆãƒ­ãƒ¼ãƒ«ãƒ¯ãƒ¼ã‚¯
    '*******************************************************************************
    Public Sub ControlWkClear(ByRef CtrlWk As DataArea.ControlInfo_STR)

        ' Sets default control settings. EvalVersion, EvalCount, LisenseInfo1 to 3, SuperPWD and
        ' RegName are not assigned, so they keep whatever the structure held before.
        CtrlWk.AllRight = False
        CtrlWk.RightMethod = True
        CtrlWk.NRight = True
        CtrlWk.IndRight = True
        CtrlWk.MailNotice = False
        CtrlWk.SelfEntry = True
        CtrlWk.LogLoginout = False
        CtrlWk.LogPWDChange = True
        CtrlWk.LogQAChange = True
        CtrlWk.LogDAddrChange = True
        CtrlWk.LogRAddrChange = True
        CtrlWk.LogRoleChange = False
        CtrlWk.LogOtherProfileChange = False
        CtrlWk.LogSend = False
        CtrlWk.LogSendConfirm = False
        CtrlWk.LogResultSave = False
        CtrlWk.LogAttachResultSave = False
        CtrlWk.LogSendCancel = False
        CtrlWk.LogRead = False
        CtrlWk.LogAttachSave = False
        CtrlWk.LogResAttachSave = False
        CtrlWk.LogResponse = False
        CtrlWk.LogAttachResponse = False
        CtrlWk.LogTimerDelete = False
        CtrlWk.LogTimerDelDataDelete = False
        ' Numeric defaults are fixed values with no range checks; ControlRead overwrites all of
        ' them from the database when it runs.
        CtrlWk.TimeLimit = 180
        CtrlWk.LogTimeLimit = 360
        CtrlWk.TimerOperationTime = 3
        CtrlWk.TimerOperationDay = 2
        CtrlWk.TimerOperationRetry = 60
        CtrlWk.ExpireDateDisp = True
        CtrlWk.DispControl = False
        CtrlWk.LoginControl = False
        CtrlWk.ModeStatue = True
        CtrlWk.LoginTimeLimit = 60
        CtrlWk.NoActionTimeOut = 3
        CtrlWk.UserInfoRole = False
        CtrlWk.UserInfoDOB = False
        CtrlWk.UserInfoAddr = False
        CtrlWk.UserInfoTelNo = False
        CtrlWk.UserInfoDAddr = False
        CtrlWk.UserInfoRAddr = False
        CtrlWk.UserInfoQuestion = False
        CtrlWk.UserInfoAnswer = False
        CtrlWk.UserInfoFree = False
        CtrlWk.SMTPServer = ""
        CtrlWk.SenderAddr = ""
        CtrlWk.Reserve1 = ""
        CtrlWk.Reserve2 = ""
        CtrlWk.NoAuthSectDisp = False
        CtrlWk.Other1 = ""
        CtrlWk.Other2 = False
        CtrlWk.Other3 = 0
        CtrlWk.Reserve3 = 0
        CtrlWk.Reserve4 = False
        CtrlWk.Reserve5 = ""

    End Sub


    '*******************************************************************************
    '*  ãƒ¦ãƒ¼ã‚¶ãƒ¼ãƒ¯ãƒ¼ã‚¯é ˜åŸŸã‚¯ãƒªã‚¢å‡¦ç†
    '*  Args    : (O) ãƒ¦ãƒ¼ã‚¶ãƒ¼æƒ…å ±ãƒ¯ãƒ¼ã‚¯é ˜åŸŸ
    '*******************************************************************************
    Public Sub UserWkClear(ByRef UserWk As DataArea.UserInfo_STR)

        ' EntryDate and Closedate each take their own Now() call, so the two can differ slightly.
        UserWk.EntryDate = Now()
        UserWk.UID = ""
        UserWk.PWD = ""
        UserWk.Name = ""
        UserWk.Role = ""
        UserWk.Kind = True
        UserWk.SCode = ""
        UserWk.DOB = 0
        UserWk.Addr = ""
        UserWk.TelNo = ""
        UserWk.Free = ""
        UserWk.DAddr = ""
        UserWk.RAddr = ""

        UserWk.CloseMark = False
        UserWk.Closedate = Now()
        ' Question defaults to -1 rather than 0; UserInfoRead replaces it with the stored value.
        UserWk.Question = -1
        UserWk.Answer = ""

        UserWk.NRightFName = ""
        UserWk.NRightColCode = ""
        UserWk.IRightFName = ""
        UserWk.IRightColCode = ""

        UserWk.Reserve1 = 0
        UserWk.Reserve2 = False
        UserWk.Reserve3 = ""

    End Sub

    '*******************************************************************************
    '*  Sectionãƒ¯ãƒ¼ã‚¯é ˜åŸŸã‚¯ãƒªã‚¢å‡¦ç†
    '*  Args    : (O) ã‚³ãƒ³ãƒˆãƒ­ãƒ¼ãƒ«æƒ…å ±ãƒ¯ãƒ¼ã‚¯é ˜åŸŸ
    '*******************************************************************************
    Public Sub SectionWkClear(ByRef SectionWk As DataArea.SectionInfo_STR)

        ' Resets every field that SectionInfoRead and IndSectionInfoRead fill, so a cleared
        ' structure matches a row whose text columns were all null and whose numbers were 0.
        SectionWk.SNo = 0
        SectionWk.SCode = ""
        SectionWk.Name = ""
        SectionWk.NRightFName = ""
        SectionWk.NRightColCode = ""
        SectionWk.IRightFName = ""
        SectionWk.IRightColCode = ""

        SectionWk.Reserve1 = 0
        SectionWk.Reserve2 = False
        SectionWk.Reserve3 = ""

    End Sub

End Module
