''' <summary>
''' Maps database rows from the VelvoMex1 and VelvoMex2 databases into DataArea structures, and
''' resets those structures to default values. Most of the *Read routines take a reader that already
''' sits on a row and copy its columns by ordinal position, turning null text into "". ControlRead,
''' IndSectionUseCheck and TreeDataGet fetch their own rows through the shared connection cn1, using
''' cmd1/dr1, and TreeDataGet also uses cmd3/dr3. IndSectionUseCheck, TreeDataGet and
''' ControlInfoReadAgain open and close cn1 around their own work, while ControlRead and
''' ControlWrite use cn1 as they find it. Whenever a database helper reports failure, the code ends
''' the whole program with End rather than returning an error to the caller.
''' </summary>
Module DataAccess

    ''' <summary>
    ''' Fills every member of CtrlWk from the single ControlInfo row, reading columns 0 through 62
    ''' strictly by ordinal. The column order of that table must therefore match the order of the
    ''' reads below. Text columns that hold null become ""; Boolean and Integer columns are read
    ''' with no null check, so they must hold values.
    ''' </summary>
    Public Sub ControlRead(ByRef CtrlWk As DataArea.ControlInfo_STR)
        Dim RcntW As Integer = 0

        ' ControlRead does not open cn1 itself. ControlInfoReadAgain opens VelvoMex1 around the
        ' call. If the read fails, the program ends at once.
        If RecordGet(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", "", _
                     RcntW, "40") = False Then
            End
        End If

        CtrlWk.AllRight = dr1.GetBoolean(0)              '   0
        CtrlWk.RightMethod = dr1.GetBoolean(1)           '   1
        CtrlWk.NRight = dr1.GetBoolean(2)                '   2
        CtrlWk.IndRight = dr1.GetBoolean(3)              '   3
        CtrlWk.MailNotice = dr1.GetBoolean(4)            '   4
        CtrlWk.SelfEntry = dr1.GetBoolean(5)             '   5

        CtrlWk.LogLoginout = dr1.GetBoolean(6)           '   6
        CtrlWk.LogPWDChange = dr1.GetBoolean(7)          '   7
        CtrlWk.LogQAChange = dr1.GetBoolean(8)           '   8
        CtrlWk.LogDAddrChange = dr1.GetBoolean(9)        '   9
        CtrlWk.LogRAddrChange = dr1.GetBoolean(10)       '  10
        CtrlWk.LogRoleChange = dr1.GetBoolean(11)        '  11
        CtrlWk.LogOtherProfileChange = dr1.GetBoolean(12)        '  12
        CtrlWk.LogSend = dr1.GetBoolean(13)              '  13
        CtrlWk.LogSendConfirm = dr1.GetBoolean(14)       '  14
        CtrlWk.LogResultSave = dr1.GetBoolean(15)        '  15
        CtrlWk.LogAttachResultSave = dr1.GetBoolean(16)  '  16
        CtrlWk.LogSendCancel = dr1.GetBoolean(17)        '  17
        CtrlWk.LogRead = dr1.GetBoolean(18)              '  18
        CtrlWk.LogAttachSave = dr1.GetBoolean(19)        '  19
        CtrlWk.LogResAttachSave = dr1.GetBoolean(20)     '  20
        CtrlWk.LogResponse = dr1.GetBoolean(21)          '  21
        CtrlWk.LogAttachResponse = dr1.GetBoolean(22)    '  22
        CtrlWk.LogTimerDelete = dr1.GetBoolean(23)       '  23
        CtrlWk.LogTimerDelDataDelete = dr1.GetBoolean(24)        '  24

        ' Columns 25 to 29 switch from Boolean to Integer reads. The typed getter used for each
        ' ordinal must agree with that column's type in the table, so inserting or moving a column
        ' shifts every later read onto the wrong getter.
        CtrlWk.TimeLimit = dr1.GetInt32(25)                      '  25
        CtrlWk.LogTimeLimit = dr1.GetInt32(26)           '  26
        CtrlWk.TimerOperationTime = dr1.GetInt32(27)     '  27
        CtrlWk.TimerOperationDay = dr1.GetInt32(28)      '  28
        CtrlWk.TimerOperationRetry = dr1.GetInt32(29)    '  29
        CtrlWk.ExpireDateDisp = dr1.GetBoolean(30)       '  30
        CtrlWk.DispControl = dr1.GetBoolean(31)          '  31
        CtrlWk.LoginControl = dr1.GetBoolean(32)         '  32

        CtrlWk.ModeStatue = dr1.GetBoolean(33)           '  33
        CtrlWk.EvalVersion = dr1.GetBoolean(34)          '  34
        CtrlWk.EvalCount = dr1.GetInt32(35)              '  35

        ' Column 36 is the first text column. Each text column from here on is guarded with
        ' IsDBNull, so a null is stored as "" and later string comparisons such as <> "" behave
        ' predictably.
        If dr1.IsDBNull(36) = False Then
            CtrlWk.LisenseInfo1 = dr1.GetString(36)      '  36
        Else
            CtrlWk.LisenseInfo1 = ""
        End If
        If dr1.IsDBNull(37) = False Then
            CtrlWk.SuperPWD = dr1.GetString(37)
        Else
            CtrlWk.SuperPWD = ""
        End If
        ' Column 38 sits between two guarded text columns, but it is an Integer read with no null
        ' guard.
        CtrlWk.LoginTimeLimit = dr1.GetInt32(38)
        If dr1.IsDBNull(39) = False Then
            CtrlWk.LisenseInfo2 = dr1.GetString(39)
        Else
            CtrlWk.LisenseInfo2 = ""
        End If
        CtrlWk.NoActionTimeOut = dr1.GetInt32(40)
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
        CtrlWk.Other2 = dr1.GetBoolean(56)
        CtrlWk.Other3 = dr1.GetInt32(57)
        If dr1.IsDBNull(58) = False Then
            CtrlWk.RegName = dr1.GetString(58)
        Else
            CtrlWk.RegName = ""
        End If
        ' Columns 59 to 61 alternate Boolean, Integer, Boolean, and column 62 closes the row as
        ' guarded text.
        CtrlWk.NoAuthSectDisp = dr1.GetBoolean(59)
        CtrlWk.Reserve3 = dr1.GetInt32(60)
        CtrlWk.Reserve4 = dr1.GetBoolean(61)
        If dr1.IsDBNull(62) = False Then
            CtrlWk.Reserve5 = dr1.GetString(62)
        Else
            CtrlWk.Reserve5 = ""
        End If
    End Sub

    ''' <summary>
    ''' The update text is placed in sqlw by SQLCreate.ControlInfoValues and passed to RecordUpdate
    ''' against the ControlInfo table of VelvoMex1. cn1 is neither opened nor closed here, and a
    ''' failed update ends the program.
    ''' </summary>
    Public Sub ControlWrite(ByRef CtrlWk As DataArea.ControlInfo_STR)
        Dim sqlw As String = ""

        SQLCreate.ControlInfoValues(sqlw)

        If RecordUpdate(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", _
                        "", "", sqlw, "104") = False Then
            End
        End If
    End Sub
    ''' <summary>
    ''' Copies one UserInfo row, columns 0 through 23, from a reader the caller has already
    ''' positioned. Text columns are null-guarded to "". Columns 0, 5, 7, 13, 14, 15, 21 and 22
    ''' (dates, Booleans and Integers) are read directly and must not be null.
    ''' </summary>
    Public Sub UserInfoRead(ByRef dr As OleDb.OleDbDataReader, _
                            ByRef UIF As DataArea.UserInfo_STR)
        '   read User Information
        UIF.EntryDate = dr.GetDateTime(0)
        '       登録日付

        If dr.IsDBNull(1) = False Then '89
            UIF.UID = dr.GetString(1)       '       ユーザーID
        Else
            UIF.UID = ""
        End If

        If dr.IsDBNull(2) = False Then '89
            UIF.PWD = dr.GetString(2)       '       パスワード
        Else
            UIF.PWD = ""
        End If

        If dr.IsDBNull(3) = False Then '89
            UIF.Name = dr.GetString(3)       '       氏名
        Else
            UIF.Name = ""
        End If

        '91
        If dr.IsDBNull(4) = False Then '89
            UIF.Role = dr.GetString(4)          '       職務
        Else
            UIF.Role = ""
        End If

        ' Kind is read as a Boolean, even though the note below it describes the values as 0 and
        ' 1.
        UIF.Kind = dr.GetBoolean(5)        '92
        '       ユーザー種別       0.管理者   1.一般

        If dr.IsDBNull(6) = False Then '89
            UIF.SCode = dr.GetString(6)       '       所属セクション
        Else
            UIF.SCode = ""
        End If

        ' DOB is taken as an Integer column, not a date column, unlike EntryDate and Closedate.
        UIF.DOB = dr.GetInt32(7)        '93
        '       誕生日付

        If dr.IsDBNull(8) = False Then '89
            UIF.Addr = dr.GetString(8)      '       住所
        Else
            UIF.Addr = ""
        End If
        If dr.IsDBNull(9) = False Then '89
            UIF.TelNo = dr.GetString(9)     '       電話番号
        Else
            UIF.TelNo = ""
        End If
        If dr.IsDBNull(10) = False Then '89
            UIF.Free = dr.GetString(10)     '       連絡先詳細
        Else
            UIF.Free = ""
        End If

        If dr.IsDBNull(11) = False Then '89
            UIF.DAddr = dr.GetString(11)
        Else
            UIF.DAddr = ""
        End If
        '            DAddr, RAddr
        If dr.IsDBNull(12) = False Then '89
            UIF.RAddr = dr.GetString(12)
        Else
            UIF.RAddr = ""
        End If

        '97
        UIF.CloseMark = dr.GetBoolean(13)    '97
        '       close MARK 0.close

        UIF.Closedate = dr.GetDateTime(14)        '97
        '       cloase datetime()

        UIF.Question = dr.GetInt32(15)    '98
        '       Question       Pars 1/2/3/4/5

        If dr.IsDBNull(16) = False Then '89
            ' Answer is the only text value in the question/answer pair; Question, just above, is
            ' an unguarded Integer read from column 15.
            UIF.Answer = dr.GetString(16)    '98
            '       Answer       Pars 1/2/3/4/5
        Else
            UIF.Answer = ""
        End If
        If dr.IsDBNull(17) = False Then '89
            UIF.NRightFName = dr.GetString(17)     '98
            '       Nomal Right
            '           Field Name
        Else
            UIF.NRightFName = ""
        End If
        If dr.IsDBNull(18) = False Then '89
            UIF.NRightColCode = dr.GetString(18)     '98
            '       Nomal Right
            '           Coloum
        Else
            UIF.NRightColCode = ""
        End If

        If dr.IsDBNull(19) = False Then '89
            UIF.IRightFName = dr.GetString(19)     '98
            '       individual Right
            '           Field Name
        Else
            UIF.IRightFName = ""
        End If
        If dr.IsDBNull(20) = False Then '89
            UIF.IRightColCode = dr.GetString(20)     '98
            '       individual Right
            '       Right  code( 1)Normal
        Else
            UIF.IRightColCode = ""
        End If

        ' Columns 21 and 22 are read directly, and column 23 closes the row as guarded text.
        UIF.Reserve1 = dr.GetInt32(21)    '97
        UIF.Reserve2 = dr.GetBoolean(22)    '97
        '       reserve1-2
        If dr.IsDBNull(23) = False Then '89
            UIF.Reserve3 = dr.GetString(23)     '98
            '       reserve3
        Else
            UIF.Reserve3 = ""
        End If

    End Sub
    ''' <summary>
    ''' Returns True when IndSectionInfo holds at least one row whose SCode equals Scode. Failing
    ''' that, it returns True when a row's SCode equals Ecode. For example, Scode "A01" counting 0
    ''' rows and Ecode "B02" counting 2 rows gives True. When both codes are empty, no count is run
    ''' and the result is False, but cn1 is still opened and closed.
    ''' </summary>
    Public Function IndSectionUseCheck(ByVal Scode As String, _
             ByVal Ecode As String) As Boolean

        IndSectionUseCheck = False

        ' Opens cn1 on VelvoMex2 and closes it at the end. Any failed open, count or close ends
        ' the program instead of returning a value.
        If DBOpen(cn1, "VelvoMex2", "229") = False Then
            End
        End If

        Dim RcntW As Integer = 0
        Dim wKey As String

        ' An empty Scode skips the first count, so RcntW stays 0 and the decision falls through to
        ' Ecode. Doubling single quotes keeps the code inside the SQL literal: the code O'K
        ' becomes SCode = 'O''K'.
        If Scode <> "" Then
            wKey = "SCode = '" & Replace(Scode, "'", "''") & "'"
            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", _
                         "IndSectionInfo", wKey, _
                         RcntW, "230") = False Then
                End
            End If
        End If
        ' The first match short-circuits, so Ecode is counted only when Scode found nothing.
        If RcntW > 0 Then
            IndSectionUseCheck = True
        Else
            ' Resetting RcntW means the second test sees only the Ecode count. When Ecode is
            ' empty, the result stays False.
            RcntW = 0
            If Ecode <> "" Then
                ' This uses the same SCode column as the first count; Ecode is matched against
                ' IndSectionInfo.SCode, not against a separate column.
                wKey = "SCode = '" & Replace(Ecode, "'", "''") & "'"
                If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", _
                             "IndSectionInfo", wKey, _
                             RcntW, "231") = False Then
                    End
                End If
            End If
            If RcntW > 0 Then
                IndSectionUseCheck = True
            End If
        End If

        ' The close runs on both branches, so cn1 is left closed whether the result is True or
        ' False.
        If DBClose(cn1, "232") = False Then
            End
        End If

    End Function

    ''' <summary>
    ''' Copies one ten-column IndSectionInfo row into a SectionInfo_STR. Columns 0, 7 and 8 are read
    ''' with no null check; the text columns 1 to 6 and 9 become "" when null.
    ''' </summary>
    Public Sub IndSectionInfoRead(ByRef dr As OleDb.OleDbDataReader, _
         ByRef IndSectionInfo As DataArea.SectionInfo_STR)

        IndSectionInfo.SNo = dr.GetInt32(0)           '62
        '       section No
        If dr.IsDBNull(1) = False Then '89
            IndSectionInfo.SCode = dr.GetString(1)     '62
            '       section Code
        Else
            IndSectionInfo.SCode = ""
        End If
        If dr.IsDBNull(2) = False Then '89
            IndSectionInfo.Name = dr.GetString(2)      '62
            '       section name
        Else
            IndSectionInfo.Name = ""
        End If

        If dr.IsDBNull(3) = False Then '89
            '       Nomal Right
            '           Field Name
            IndSectionInfo.NRightFName = dr.GetString(3)
        Else
            IndSectionInfo.NRightFName = ""
        End If
        If dr.IsDBNull(4) = False Then '89
            IndSectionInfo.NRightColCode = dr.GetString(4)     '98
            '       Nomal Right
            '           Coloum
        Else
            IndSectionInfo.NRightColCode = ""
        End If

        If dr.IsDBNull(5) = False Then '89
            '       individual Right
            '           Field Name
            IndSectionInfo.IRightFName = dr.GetString(5)
        Else
            IndSectionInfo.IRightFName = ""
        End If
        If dr.IsDBNull(6) = False Then '89
            '       individual Right
            '       Right  code( 1)Normal
            IndSectionInfo.IRightColCode = dr.GetString(6)
        Else
            IndSectionInfo.IRightColCode = ""
        End If

        IndSectionInfo.Reserve1 = dr.GetInt32(7)     '65
        IndSectionInfo.Reserve2 = dr.GetBoolean(8)   '66
        '       reserve1-2
        If dr.IsDBNull(9) = False Then '89
            IndSectionInfo.Reserve3 = dr.GetString(9) '66
            '       reserve3
        Else
            IndSectionInfo.Reserve3 = ""
        End If

    End Sub
    ''' <summary>
    ''' Uses exactly the same ordinal-to-member mapping as IndSectionInfoRead, into the same
    ''' structure type. A change to one of these routines should be checked against the other.
    ''' </summary>
    Public Sub SectionInfoRead(ByRef dr As OleDb.OleDbDataReader, _
                 ByRef SectionInfo As DataArea.SectionInfo_STR)
        ' Column 0 is read as an unguarded Integer; a null section number in the row cannot be
        ' represented here.
        SectionInfo.SNo = dr.GetInt32(0)           '62
        '       section No
        If dr.IsDBNull(1) = False Then '89
            SectionInfo.SCode = dr.GetString(1)     '62
            '       section Code
        Else
            SectionInfo.SCode = ""
        End If
        If dr.IsDBNull(2) = False Then '89
            SectionInfo.Name = dr.GetString(2)      '62
            '       section name
        Else
            SectionInfo.Name = ""
        End If

        If dr.IsDBNull(3) = False Then '89
            '       Nomal Right
            '           Field Name
            SectionInfo.NRightFName = dr.GetString(3)
        Else
            SectionInfo.NRightFName = ""
        End If
        If dr.IsDBNull(4) = False Then '89
            SectionInfo.NRightColCode = dr.GetString(4)     '98
            '       Nomal Right
            '           Coloum
        Else
            SectionInfo.NRightColCode = ""
        End If

        If dr.IsDBNull(5) = False Then '89
            '       individual Right
            '           Field Name
            SectionInfo.IRightFName = dr.GetString(5)
        Else
            SectionInfo.IRightFName = ""
        End If
        If dr.IsDBNull(6) = False Then '89
            '       individual Right
            '       Right  code( 1)Normal
            SectionInfo.IRightColCode = dr.GetString(6)
        Else
            SectionInfo.IRightColCode = ""
        End If

        SectionInfo.Reserve1 = dr.GetInt32(7)     '65
        SectionInfo.Reserve2 = dr.GetBoolean(8)   '66
        '       reserve1-2
        If dr.IsDBNull(9) = False Then '89
            SectionInfo.Reserve3 = dr.GetString(9) '66
            '       reserve3
        Else
            SectionInfo.Reserve3 = ""
        End If
    End Sub
    ''' <summary>
    ''' Reads the three ArcInfo columns: the arc number, the start section code and the end section
    ''' code. TreeDataGet reads the same three ordinals inline from dr1 instead of calling this
    ''' routine.
    ''' </summary>
    Public Sub ArcInfoRead(ByRef dr As OleDb.OleDbDataReader, _
             ByRef Arc As DataArea.ArcInfo_STR)
        Arc.ArcNo = dr.GetInt32(0)

        If dr.IsDBNull(1) = False Then '87
            Arc.SCode = dr.GetString(1)         '87
            '       section Code From
        Else
            Arc.SCode = ""
        End If

        If dr.IsDBNull(2) = False Then '87
            Arc.ECode = dr.GetString(2)     '88
            '       section code to
        Else
            Arc.ECode = ""
        End If

    End Sub
    ''' <summary>
    ''' Builds SectionDispWk from every ArcInfo row, filling in the section number, name and rights
    ''' for each end of the arc. It opens and closes cn1 on VelvoMex2 itself. Any failed database
    ''' call ends the program.
    ''' </summary>
    Public Sub TreeDataGet(ByRef Rcnt As Integer)
        ' cn1 is opened on VelvoMex2 once and kept open for every ArcInfo and SectionInfo lookup
        ' below, then closed at the end.
        If DBOpen(cn1, "VelvoMex2", "221") = False Then
            End
        End If
        ' RcntW receives the ArcInfo row count, and the loop below runs that many times.
        ' SectionRcnt receives each SectionInfo count.
        Dim RcntW As Integer = 0
        Dim SectionRcnt As Integer
        Dim Wkey As String
        Dim TreeTopCode As Boolean

        Dim i, j As Integer
        '   Arc information Count
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", _
                  "ArcInfo", "", _
                  RcntW, "222") = False Then
            End
        End If
        ' With no arcs, nothing is appended, and Rcnt and SectionDispWk keep whatever the caller
        ' had.
        If RcntW > 0 Then
            '   Arc informationsをすべて読込む
            j = 0
            ' Each pass fetches one ArcInfo row into dr1 through RecordGet with the unchanged key
            ' "" and the counter j.
            For i = 1 To RcntW
                ' TreeTopCode is cleared for every arc. Only a successful end-section lookup sets
                ' it, and it alone decides whether the arc is appended.
                TreeTopCode = False
                If RecordGet(cn1, cmd1, dr1, "VelvoMex2", _
                             "ArcInfo", "", _
                             j, "223") = False Then
                    End
                End If

                ' SectionDispTemp is module-level and shared across passes. Clearing it first
                ' stops a previous arc's numbers, names or rights from leaking into an arc whose
                ' lookups are skipped or find nothing.
                Call SectionDispTempInit()

                SectionDispTemp.ArcNo = dr1.GetInt32(0)

                If dr1.IsDBNull(1) = False Then
                    SectionDispTemp.SCode = dr1.GetString(1)
                Else
                    SectionDispTemp.SCode = ""
                End If

                SectionDispTemp.SName = ""
                If dr1.IsDBNull(2) = False Then
                    SectionDispTemp.ECode = dr1.GetString(2)
                Else
                    SectionDispTemp.ECode = ""
                End If
                SectionDispTemp.EName = ""

                ' The start-code lookup fills only SNo and SName. It never sets TreeTopCode, so a
                ' matching start section alone does not add the arc.
                If SectionDispTemp.SCode <> "" Then
                    Wkey = "SCode = '" & Replace(SectionDispTemp.SCode, "'", "''") & "'"
                    ' Section lookups go through cmd3/dr3, leaving cmd1/dr1, which just delivered
                    ' the arc row, to the ArcInfo reads.
                    If RecordCountGet(cn1, cmd3, dr3, "VelvoMex2", _
                                      "SectionInfo", Wkey, _
                                      SectionRcnt, "224") = False Then
                        End
                    End If
                    ' Only an exact single match is used. A count of 0 or of 2 or more leaves SNo
                    ' at 0 and SName at "".
                    If SectionRcnt = 1 Then
                        SectionRcnt = 0
                        If RecordGet(cn1, cmd3, dr3, "VelvoMex2", _
                                     "SectionInfo", Wkey, _
                                     SectionRcnt, "225") = False Then
                            End
                        End If
                        ' Column 0 of SectionInfo is the section number and column 2 is its name,
                        ' the same ordinals SectionInfoRead uses.
                        SectionDispTemp.SNo = dr3.GetInt32(0)
                        If dr3.IsDBNull(2) = False Then
                            SectionDispTemp.SName = dr3.GetString(2)
                        Else
                            SectionDispTemp.SName = ""
                        End If
                    End If
                End If
                ' The end code decides whether the arc is kept. The rights and reserve values in
                ' SectionDispTemp all come from the end section, never from the start section.
                If SectionDispTemp.ECode <> "" Then
                    Wkey = "SCode = '" & Replace(SectionDispTemp.ECode, "'", "''") & "'"
                    If RecordCountGet(cn1, cmd3, dr3, "VelvoMex2", _
                                      "SectionInfo", Wkey, _
                                      SectionRcnt, "226") = False Then
                        End
                    End If
                    ' As with the start code, only one matching SectionInfo row counts. When it
                    ' matches, ENo, EName and columns 3 through 9 are copied.
                    If SectionRcnt = 1 Then
                        SectionRcnt = 0
                        If RecordGet(cn1, cmd3, dr3, "VelvoMex2", _
                                     "SectionInfo", Wkey, _
                                     SectionRcnt, "227") = False Then
                            End
                        End If
                        SectionDispTemp.ENo = dr3.GetInt32(0)
                        If dr3.IsDBNull(2) = False Then
                            SectionDispTemp.EName = dr3.GetString(2)
                        Else
                            SectionDispTemp.EName = ""
                        End If

                        If dr3.IsDBNull(3) = False Then '98
                            '       Nomal Right
                            '           Field Name
                            SectionDispTemp.NRightFName = dr3.GetString(3)
                        Else
                            SectionDispTemp.NRightFName = ""
                        End If
                        '98
                        If dr3.IsDBNull(4) = False Then '98
                            SectionDispTemp.NRightColCode = dr3.GetString(4)
                            '       Nomal Right
                            '           Coloum
                        Else
                            SectionDispTemp.NRightColCode = ""
                        End If

                        '98
                        If dr3.IsDBNull(5) = False Then '98
                            '       individual Right
                            '           Field Name
                            SectionDispTemp.IRightFName = dr3.GetString(5)
                        Else
                            SectionDispTemp.IRightFName = ""
                        End If
                        '98
                        If dr3.IsDBNull(6) = False Then '98
                            '       individual Right
                            '       Right  code( 1)Normal
                            SectionDispTemp.IRightColCode = dr3.GetString(6)
                        Else
                            SectionDispTemp.IRightColCode = ""
                        End If

                        SectionDispTemp.Reserve1 = dr3.GetInt32(7)
                        '66
                        SectionDispTemp.Reserve2 = dr3.GetBoolean(8)
                        '       reserve1-2
                        If dr3.IsDBNull(9) = False Then '98
                            SectionDispTemp.Reserve3 = dr3.GetString(9)
                            '       reserve3
                        Else
                            SectionDispTemp.Reserve3 = ""
                        End If


                        ' Marks the arc for appending. This is reached only when ECode is
                        ' non-empty and matched exactly one section.
                        TreeTopCode = True
                    End If

                End If


                ' Rcnt continues from the caller's value and SectionDispWk is filled from index 1.
                ' Starting from 0, the first kept arc runs ReDim SectionDispWk(1) and lands at
                ' index 1; the next arc runs ReDim Preserve to 2. A non-zero starting Rcnt goes
                ' straight to ReDim Preserve and appends after the existing entries.
                If TreeTopCode = True Then
                    Rcnt += 1
                    If Rcnt = 1 Then
                        ReDim SectionDispWk(Rcnt)
                    Else
                        ReDim Preserve SectionDispWk(Rcnt)
                    End If

                    ' The array slot takes the current SectionDispTemp, which is cleared again at
                    ' the start of the next pass.
                    SectionDispWk(Rcnt) = SectionDispTemp
                End If
            Next i

        End If

        ' The close is reached only after all arcs are processed, because every failure path above
        ' ends the program first.
        If DBClose(cn1, "228") = False Then
            End
        End If


    End Sub

    ''' <summary>
    ''' Resets every member of the shared SectionDispTemp to zero, "" or False. TreeDataGet relies
    ''' on this between arcs.
    ''' </summary>
    Private Sub SectionDispTempInit()
        SectionDispTemp.ArcNo = 0
        SectionDispTemp.SNo = 0
        SectionDispTemp.SCode = ""      '98
        SectionDispTemp.SName = ""      '98
        SectionDispTemp.ENo = 0
        SectionDispTemp.ECode = ""      '98
        SectionDispTemp.EName = ""      '98
        SectionDispTemp.NRightFName = ""      '98
        SectionDispTemp.NRightColCode = ""
        '98
        SectionDispTemp.IRightFName = ""
        SectionDispTemp.IRightColCode = ""
        '98
        SectionDispTemp.Reserve1 = 0
        SectionDispTemp.Reserve2 = False
        SectionDispTemp.Reserve3 = ""
    End Sub
    ''' <summary>
    ''' Copies one DataInfo row, columns 0 through 18. Subject, UID, Name, SenderName, Message and
    ''' Key become "" when null. Columns 0, 5, 7 to 14 and 16 to 18 are read directly and must hold
    ''' values.
    ''' </summary>
    Public Sub DataInfoRead(ByRef dr As OleDb.OleDbDataReader, _
           ByRef Dt As DataArea.DataInfo_STR)

        Dt.DataNo = dr.GetInt32(0)


        If dr.IsDBNull(1) = False Then '70
            Dt.Subject = dr.GetString(1)        '70
        Else
            Dt.Subject = ""
        End If

        If dr.IsDBNull(2) = False Then '70
            Dt.UID = dr.GetString(2)        '70
        Else
            Dt.UID = ""
        End If

        If dr.IsDBNull(3) = False Then '70
            Dt.Name = dr.GetString(3)        '70
        Else
            Dt.Name = ""
        End If

        If dr.IsDBNull(4) = False Then '70
            Dt.SenderName = dr.GetString(4)     '71
        Else
            Dt.SenderName = ""
        End If
        ' SendingDate has no null guard, unlike the text columns around it; the same holds for the
        ' three dates in columns 7 to 9.
        Dt.SendingDate = dr.GetDateTime(5)      '71
        If dr.IsDBNull(6) = False Then '70
            Dt.Message = dr.GetString(6)        '71
        Else
            Dt.Message = ""
        End If
        Dt.SRead = dr.GetDateTime(7)                    '68
        Dt.ERead = dr.GetDateTime(8)                    '68
        Dt.WarnningDate = dr.GetDateTime(9)                    '68
        Dt.ResPonseFlag = dr.GetInt32(10)
        Dt.AttachCount = dr.GetInt32(11)                 '68
        Dt.RAtachCount = dr.GetInt32(12)    '68
        Dt.DelMark = dr.GetBoolean(13)                '74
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
    ''' Reads an attachment row: its own number, the DataNo it belongs to, and the file name, with a
    ''' null name stored as "".
    ''' </summary>
    Public Sub AttachFileRead(ByRef dr As OleDb.OleDbDataReader, _
              ByRef Af As DataArea.AttachFile_STR)
        Af.AttachNo = dr.GetInt32(0)
        Af.DataNo = dr.GetInt32(1)               '68

        If dr.IsDBNull(2) = False Then   '68
            Af.FName = dr.GetString(2)          '68
        Else
            Af.FName = ""
        End If

    End Sub
    ''' <summary>
    ''' Reads an addressee row linked to a data record by DataNo. UID and SCode are null-guarded;
    ''' the read mark and both read dates in columns 4 to 6 are read directly.
    ''' </summary>
    Public Sub AddresseeInfoRead(ByRef dr As OleDb.OleDbDataReader, _
            ByRef Ai As DataArea.AddresseeInfo_STR)

        Ai.AddrNo = dr.GetInt32(0)
        Ai.DataNo = dr.GetInt32(1)               '68

        If dr.IsDBNull(2) = False Then   '68
            Ai.UID = dr.GetString(2)          '68
        Else
            Ai.UID = ""
        End If

        If dr.IsDBNull(3) = False Then   '68
            Ai.SCode = dr.GetString(3)          '68
        Else
            Ai.SCode = ""
        End If

        Ai.ReadMark = dr.GetBoolean(4)           '68
        Ai.FirstReadDate = dr.GetDateTime(5)                    '68
        Ai.LastReadDate = dr.GetDateTime(6)                    '68
        Ai.MailRequest_Reserve = dr.GetBoolean(7)
    End Sub
    ''' <summary>
    ''' Reads a response row linked to a data record by DataNo. UID, Name and ResponseMessage become
    ''' "" when null; the date, the attachment count and both flags must be present.
    ''' </summary>
    Public Sub ResponseInfoRead(ByRef dr As OleDb.OleDbDataReader, _
            ByRef RI As DataArea.ResponseInfo_STR)

        RI.ResponseNo = dr.GetInt32(0)
        RI.DataNo = dr.GetInt32(1)               '68

        If dr.IsDBNull(2) = False Then   '68
            RI.UID = dr.GetString(2)          '68
        Else
            RI.UID = ""
        End If

        If dr.IsDBNull(3) = False Then   '68
            RI.Name = dr.GetString(3)          '68
        Else
            RI.Name = ""
        End If

        RI.ResponseDate = dr.GetDateTime(4)           '68

        If dr.IsDBNull(5) = False Then   '68
            RI.ResponseMessage = dr.GetString(5)          '68
        Else
            RI.ResponseMessage = ""
        End If

        RI.ResponseAttachCount = dr.GetInt32(6)
        '68
        RI.MailRequest_Reserve = dr.GetBoolean(7)
        '       ResponseMark
        RI.ConfirmFlag_Reserve = dr.GetBoolean(8)
        '        RIcheck Box flag

    End Sub

    ''' <summary>
    ''' Reads a response attachment row. Its second column links it to ResponseInfo through
    ''' ResponseNo, not to DataInfo.
    ''' </summary>
    Public Sub ResponseAttachFileRead(ByRef dr As OleDb.OleDbDataReader, _
          ByRef RA As DataArea.ResponseAttachFile_STR)

        '       attachNo.      AttachNo
        RA.ResponseAttachNo = dr.GetInt32(0)

        RA.ResponseNo = dr.GetInt32(1)               '68
        If dr.IsDBNull(2) = False Then   '68
            RA.FName = dr.GetString(2)          '68
        Else
            RA.FName = ""
        End If

    End Sub

    ''' <summary>
    ''' Opens VelvoMex1 only for the length of one ControlRead, then closes it again.
    ''' </summary>
    Public Sub ControlInfoReadAgain(ByRef CI As DataArea.ControlInfo_STR)
        If DBOpen(cn1, "VelvoMex1", "384") = False Then
            End
        End If

        ' Between this open and the close below, ControlRead reads through cn1, cmd1 and dr1.
        Call ControlRead(CI)

        ' cn1 is closed again, so a caller that had cn1 open on another database before this call
        ' will find it closed afterwards.
        If DBClose(cn1, "385") = False Then
            End
        End If
    End Sub

    ''' <summary>
    ''' Sets CtrlWk to default values. For example, TimeLimit becomes 180, LogTimeLimit becomes 360
    ''' and LoginTimeLimit becomes 60. EvalVersion, EvalCount, LisenseInfo1 to LisenseInfo3,
    ''' SuperPWD and RegName are not assigned here and keep whatever they held.
    ''' </summary>
    Public Sub ControlWkClear(ByRef CtrlWk As DataArea.ControlInfo_STR)
        CtrlWk.AllRight = False
        '       AllRightMode 0.offline 1.allOn
        CtrlWk.RightMethod = True
        '       RightMethod 0.sectionOriented 1.individual
        CtrlWk.NRight = True
        '       Normal Right
        CtrlWk.IndRight = True
        '       Individual Right

        CtrlWk.MailNotice = False
        '       Mail Notice   0.do not    1.do

        CtrlWk.SelfEntry = True
        '       Self User Entry 0.不可 1.可

        CtrlWk.LogLoginout = False
        '       Login/out 0.OFF 1.ON
        CtrlWk.LogPWDChange = True
        '       Password Change 0.OFF 1.ON
        CtrlWk.LogQAChange = True
        '       Q/A Change 0.OFF 1.ON
        CtrlWk.LogDAddrChange = True
        '       Delivery Addr Change 0.OFF 1.ON
        CtrlWk.LogRAddrChange = True
        '       Recieve Addr addr Change 0.OFF 1.ON
        CtrlWk.LogRoleChange = False
        '       Role Change 0.OFF 1.ON

        CtrlWk.LogOtherProfileChange = False
        '       Recieve Other Profile Change 0.OFF 1.ON

        CtrlWk.LogSend = False
        '       Send 0.OFF 1.ON
        CtrlWk.LogSendConfirm = False
        '       Send Confirm 0.OFF 1.ON
        CtrlWk.LogResultSave = False
        '       Response Result Save 0.OFF 1.ON
        CtrlWk.LogAttachResultSave = False
        '       Response Result Save 0.OFF 1.ON
        CtrlWk.LogSendCancel = False
        '       Send Cancel 0.OFF 1.ON

        CtrlWk.LogRead = False
        '       Read Logging 0.OFF 1.ON
        CtrlWk.LogAttachSave = False
        '       Attached File save 0.OFF 1.ON
        CtrlWk.LogResAttachSave = False
        '       Response Attache FIle Save 0.OFF 1.ON
        CtrlWk.LogResponse = False
        '       Response Loggin 0.OFF 1.ON
        CtrlWk.LogAttachResponse = False
        '       Response Attache FIle Save 0.OFF 1.ON
        CtrlWk.LogTimerDelete = False
        '       timer delete Loggin 0.OFF 1.ON
        CtrlWk.LogTimerDelDataDelete = False
        '       data delete Loggin 0.OFF 1.ON

        CtrlWk.TimeLimit = 180
        '       Time limit
        CtrlWk.LogTimeLimit = 360
        '       Logging save period(month)
        CtrlWk.TimerOperationTime = 3
        '       Timer Auto Operation Time
        CtrlWk.TimerOperationDay = 2
        '       Timer Operation Day
        CtrlWk.TimerOperationRetry = 60
        '       Timer Operation Retry Minutes
        CtrlWk.ExpireDateDisp = True
        '       Expire date display 0.No 1.Yes
        CtrlWk.DispControl = False
        '       Condition Display
        CtrlWk.LoginControl = False
        '       Login control 0.off 1.on

        CtrlWk.ModeStatue = True
        '       Mode 0.Evaluation 1.NOrmal
        CtrlWk.LoginTimeLimit = 60
        '       time limit unit min
        CtrlWk.NoActionTimeOut = 3
        '       No operation  timeout
        CtrlWk.UserInfoRole = False
        ' All nine UserInfo display flags default to False.
        CtrlWk.UserInfoDOB = False
        CtrlWk.UserInfoAddr = False
        CtrlWk.UserInfoTelNo = False
        CtrlWk.UserInfoDAddr = False
        CtrlWk.UserInfoRAddr = False
        CtrlWk.UserInfoQuestion = False
        CtrlWk.UserInfoAnswer = False
        CtrlWk.UserInfoFree = False

        ' SMTPServer and SenderAddr start empty, and ControlRead stores "" for either one when its
        ' column is null.
        CtrlWk.SMTPServer = ""
        CtrlWk.SenderAddr = ""
        '       sender e-mail addr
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
    ''' <summary>
    ''' Resets a UserInfo_STR before use. EntryDate and Closedate each take a separate reading of
    ''' Now, and CloseMark starts as False.
    ''' </summary>
    Public Sub UserWkClear(ByRef UserWk As DataArea.UserInfo_STR)
        UserWk.EntryDate = Now
        UserWk.UID = ""
        UserWk.PWD = ""
        UserWk.Name = ""
        UserWk.Role = ""
        ' Kind is given the value 1, which the note in UserInfoRead lists as the general-user
        ' kind.
        UserWk.Kind = 1                 '92
        '       user kind
        UserWk.SCode = ""
        UserWk.DOB = 0
        '91
        UserWk.Addr = ""
        UserWk.TelNo = ""
        UserWk.Free = ""
        UserWk.DAddr = ""
        UserWk.RAddr = ""
        UserWk.CloseMark = False
        UserWk.Closedate = Now
        ' Question starts at -1, not at 0.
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

    ''' <summary>
    ''' Resets every member that SectionInfoRead and IndSectionInfoRead fill, so a cleared record
    ''' and a freshly read record cover the same ten members.
    ''' </summary>
    Public Sub SectionWkClear(ByRef SectionWk As DataArea.SectionInfo_STR)
        SectionWk.SNo = 0
        SectionWk.SCode = ""           '       section Code
        SectionWk.Name = ""            '       section name
        SectionWk.NRightFName = ""
        SectionWk.NRightColCode = ""
        SectionWk.IRightFName = ""
        SectionWk.IRightColCode = ""
        SectionWk.Reserve1 = 0
        SectionWk.Reserve2 = 0
        SectionWk.Reserve3 = ""
    End Sub
End Module
