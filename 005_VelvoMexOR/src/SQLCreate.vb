''' <summary>
''' Builds pieces of SQL text: column lists, value lists, "column = value" SET lists and WHERE
''' conditions. The sources are the shared ControlInfo, IndSectionInfo and UserInfo records,
''' passed-in structures, or plain arguments. Each routine hands its text back through ByRef
''' parameters. Every Fields routine and the Values routines that pair with it must keep the same
''' column order, because positions are matched one to one. The shared rules are: non-empty strings
''' become apostrophe-quoted literals, empty strings become NULL, Booleans become TRUE or FALSE, and
''' numbers and dates pass through Format; where SqlText is called, apostrophes in the text are
''' doubled. The cleanup and expiry conditions also read ControlInfo.TimeLimit and the current
''' clock, so the same call can give different text on different days.
''' </summary>
Module SQLCreate

    ''' <summary>
    ''' Turns the shared ControlInfo record into one comma-separated value list by reading its
    ''' members in a fixed order, so each position lines up with a column of the target table.
    ''' Reordering, removing or inserting a member shifts every later value into the wrong column.
    ''' For example, AllRight True and RightMethod False start the text with "TRUE, FALSE, ".
    ''' </summary>
    Public Sub ControlInfoValues(ByRef Values As String)
        ' Values is ByRef and is cleared here first, so whatever text the caller passed in is
        ' discarded and the result holds only this record.
        Values = ""
        ' Each Boolean member becomes the unquoted keyword TRUE or FALSE followed by ", ".
        ' Comparing with True means any non-True value, including the default False, writes FALSE.
        If ControlInfo.AllRight = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.RightMethod = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If

        If ControlInfo.NRight = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.IndRight = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.MailNotice = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.SelfEntry = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogLoginout = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogPWDChange = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogQAChange = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogDAddrChange = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogRAddrChange = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogRoleChange = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogOtherProfileChange = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogSend = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogSendConfirm = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogResultSave = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogAttachResultSave = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogSendCancel = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogRead = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogAttachSave = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogResAttachSave = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogResponse = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogAttachResponse = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogTimerDelete = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LogTimerDelDataDelete = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        ' Numeric settings are written unquoted through Format with no style, which gives the
        ' value's default text form; a TimeLimit of 30 appends "30, ". There is no NULL branch for
        ' these, so a value is always written.
        Values = Values & "" & Format(ControlInfo.TimeLimit) & ", "
        Values = Values & "" & Format(ControlInfo.LogTimeLimit) & ", "
        Values = Values & "" & Format(ControlInfo.TimerOperationTime) & ", "
        Values = Values & "" & Format(ControlInfo.TimerOperationDay) & ", "
        Values = Values & "" & Format(ControlInfo.TimerOperationRetry) & ", "
        If ControlInfo.ExpireDateDisp = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.DispControl = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LoginControl = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.ModeStatue = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.EvalVersion = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        Values = Values & "" & Format(ControlInfo.EvalCount) & ", "
        'SQL連結時、Stringは'で囲む必要がある
        If ControlInfo.LisenseInfo1 <> "" Then
            Values = Values & "'" & ControlInfo.LisenseInfo1 & "', "
        Else
            ' An empty string becomes the bare keyword NULL rather than an empty quoted literal. A
            ' Nothing string takes this branch too, because VB compares Nothing as equal to "".
            Values = Values & "NULL, "
        End If
        If ControlInfo.SuperPWD <> "" Then
            Values = Values & "'" & ControlInfo.SuperPWD & "', "
        Else
            Values = Values & "NULL, "
        End If
        Values = Values & "" & Format(ControlInfo.LoginTimeLimit) & ", "
        If ControlInfo.LisenseInfo2 <> "" Then
            Values = Values & "'" & ControlInfo.LisenseInfo2 & "', "
        Else
            Values = Values & "NULL, "
        End If
        Values = Values & "" & Format(ControlInfo.NoActionTimeOut) & ", "
        If ControlInfo.UserInfoRole = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.UserInfoDOB = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.UserInfoAddr = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.UserInfoTelNo = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.UserInfoDAddr = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.UserInfoRAddr = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.UserInfoQuestion = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.UserInfoAnswer = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.UserInfoFree = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.LisenseInfo3 <> "" Then
            Values = Values & "'" & ControlInfo.LisenseInfo3 & "', "
        Else
            Values = Values & "NULL, "
        End If
        If ControlInfo.SMTPServer <> "" Then
            Values = Values & "'" & ControlInfo.SMTPServer & "', "
        Else
            Values = Values & "NULL, "
        End If
        If ControlInfo.SenderAddr <> "" Then
            Values = Values & "'" & ControlInfo.SenderAddr & "', "
        Else
            Values = Values & "NULL, "
        End If
        If ControlInfo.Reserve1 <> "" Then
            Values = Values & "'" & ControlInfo.Reserve1 & "', "
        Else
            Values = Values & "NULL, "
        End If
        If ControlInfo.Reserve2 <> "" Then
            Values = Values & "'" & ControlInfo.Reserve2 & "', "
        Else
            Values = Values & "NULL, "
        End If
        If ControlInfo.Other1 <> "" Then
            Values = Values & "'" & ControlInfo.Other1 & "', "
        Else
            Values = Values & "NULL, "
        End If
        If ControlInfo.Other2 = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        ' Other3 sits between two string-or-Boolean members yet is written unquoted like the
        ' numeric settings above. Its position in the list must therefore match a column that
        ' accepts an unquoted value.
        Values = Values & "" & Format(ControlInfo.Other3) & ", "
        If ControlInfo.RegName <> "" Then
            Values = Values & "'" & ControlInfo.RegName & "', "
        Else
            Values = Values & "NULL, "
        End If
        If ControlInfo.NoAuthSectDisp = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        Values = Values & "" & Format(ControlInfo.Reserve3) & ", "
        If ControlInfo.Reserve4 = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If ControlInfo.Reserve5 <> "" Then
            ' The final member is appended without a trailing ", " so the list ends cleanly. A
            ' member added after it would need this comma restored and the new member to take the
            ' unterminated form.
            Values = Values & "'" & ControlInfo.Reserve5 & "'"
        Else
            Values = Values & "NULL"
        End If
    End Sub
    '**************************************
    'SectionInfo.Upをcsvファイルで行うのため、この関数を使わなくなりました
    '**************************************
    Public Sub IndSectionInfoValues(ByRef Values As String)
        Values = ""
        If IndSectionInfo.SCode <> "" Then
            Values = Values & "'" & IndSectionInfo.SCode & "', "
        Else
            Values = Values & "NULL, "
        End If
        If IndSectionInfo.Name <> "" Then
            Values = Values & "'" & IndSectionInfo.Name & "', "
        Else
            Values = Values & "NULL, "
        End If
        If IndSectionInfo.NRightFName <> "" Then
            Values = Values & "'" & IndSectionInfo.NRightFName & "', "
        Else
            Values = Values & "NULL, "
        End If
        If IndSectionInfo.NRightColCode <> "" Then
            Values = Values & "'" & IndSectionInfo.NRightColCode & "', "
        Else
            Values = Values & "NULL, "
        End If
        If IndSectionInfo.IRightFName <> "" Then
            Values = Values & "'" & IndSectionInfo.IRightFName & "', "
        Else
            Values = Values & "NULL, "
        End If
        If IndSectionInfo.IRightColCode <> "" Then
            Values = Values & "'" & IndSectionInfo.IRightColCode & "', "
        Else
            Values = Values & "NULL, "
        End If
        ' Reserve1 is the only unquoted number in this list; Format writes it in its default text
        ' form, so 0 gives "0, ".
        Values = Values & "" & Format(IndSectionInfo.Reserve1) & ", "
        If IndSectionInfo.Reserve2 = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If IndSectionInfo.Reserve3 <> "" Then
            Values = Values & "'" & IndSectionInfo.Reserve3 & "'"
        Else
            Values = Values & "NULL"
        End If

    End Sub
    '**************************************
    'SectionInfo.Upをcsvファイルで行うのため、この関数を使わなくなりました
    '**************************************
    Public Sub IndSectionInfoFields(ByRef Fields As String)
        ' These nine names follow the exact order IndSectionInfoValues emits, so the two routines
        ' must always be changed together.
        Fields = "SCode, Name, NRightFName, NRightColCode, IRightFName, IRightColCode, Reserve1, Reserve2, Reserve3"
    End Sub

    ''' <summary>
    ''' Builds the value list for one user row from the shared UserInfo record, in the 24-column
    ''' order returned by UserInfoFields. Text members are placed between apostrophes as they stand.
    ''' EntryDate and Closedate are quoted dates, while DOB and Question are written unquoted
    ''' through Format.
    ''' </summary>
    Public Sub UserinfoValues(ByRef Values As String)
        Values = ""
        ' EntryDate has no empty check, so it is always written as a quoted date in Format's
        ' default text form, never as NULL.
        Values = Values & "'" & Format(UserInfo.EntryDate) & "', "
        If UserInfo.UID <> "" Then
            Values = Values & "'" & UserInfo.UID & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfo.PWD <> "" Then
            Values = Values & "'" & UserInfo.PWD & "', "
        Else
            Values = Values & "NULL, "
        End If

        If UserInfo.Name <> "" Then
            Values = Values & "'" & UserInfo.Name & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfo.Role <> "" Then
            Values = Values & "'" & UserInfo.Role & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfo.Kind = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If UserInfo.SCode <> "" Then
            Values = Values & "'" & UserInfo.SCode & "', "
        Else
            Values = Values & "NULL, "
        End If
        ' DOB is written without apostrophes, so whatever Format returns for it must already be
        ' usable as a bare literal in the statement.
        Values = Values & "" & Format(UserInfo.DOB) & ", "

        If UserInfo.Addr <> "" Then
            Values = Values & "'" & UserInfo.Addr & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfo.TelNo <> "" Then
            Values = Values & "'" & UserInfo.TelNo & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfo.Free <> "" Then
            Values = Values & "'" & UserInfo.Free & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfo.DAddr <> "" Then
            Values = Values & "'" & UserInfo.DAddr & "', "
        Else
            Values = Values & "NULL, "
        End If

        If UserInfo.RAddr <> "" Then
            Values = Values & "'" & UserInfo.RAddr & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfo.CloseMark = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        ' Unlike DOB, Closedate is quoted and always written; no branch turns it into NULL.
        Values = Values & "'" & Format(UserInfo.Closedate) & "', "

        ' Question goes in unquoted, like DOB and Reserve1, so it fills its column as a number
        ' rather than text.
        Values = Values & "" & Format(UserInfo.Question) & ", "
        If UserInfo.Answer <> "" Then
            Values = Values & "'" & UserInfo.Answer & "', "
        Else
            Values = Values & "NULL, "
        End If

        If UserInfo.NRightFName <> "" Then
            Values = Values & "'" & UserInfo.NRightFName & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfo.NRightColCode <> "" Then
            Values = Values & "'" & UserInfo.NRightColCode & "', "
        Else
            Values = Values & "NULL, "
        End If

        If UserInfo.IRightFName <> "" Then
            Values = Values & "'" & UserInfo.IRightFName & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UserInfo.IRightColCode <> "" Then
            Values = Values & "'" & UserInfo.IRightColCode & "', "
        Else
            Values = Values & "NULL, "
        End If

        Values = Values & "" & Format(UserInfo.Reserve1) & ", "
        If UserInfo.Reserve2 = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        ' Reserve3 closes the list with no trailing comma, matching the last name in
        ' UserInfoFields.
        If UserInfo.Reserve3 <> "" Then
            Values = Values & "'" & UserInfo.Reserve3 & "'"
        Else
            Values = Values & "NULL"
        End If

    End Sub

    ''' <summary>
    ''' Assembles the 24 user column names in three pieces. The first two pieces end in ", " so they
    ''' join without gaps, and the last does not. The order is the one UserinfoValues and
    ''' UserInfoCSVValues emit.
    ''' </summary>
    Public Sub UserInfoFields(ByRef Fields As String)
        Fields = "EntryDate, UID, PWD, Name, Role, Kind, SCode, DOB, Addr, TelNo, "
        Fields = Fields & "Free, DAddr, RAddr, CloseMark, CloseDate, Question, Answer, "
        Fields = Fields & "NRightFName, NRightColCode, IRightFName, IRightColCode, Reserve1, Reserve2, Reserve3"
    End Sub
    'CSVされたtmpSectionInfoをSectionInfo、ArchiveSectionInfoの順で追加する
    Public Sub SectionInfoCSVValues(ByVal CSVData As SectionCSVFmt, ByRef ValuesS As String, ByRef ValuesA As String)
        ' Builds two lists from one CSV row: ValuesS for the nine columns of FieldsS in
        ' SectionInfoCSVFields, and ValuesA for the two columns of FieldsA. Every text value
        ' passes through SqlText, so a Name of "a'b" is written as 'a''b'.
        ValuesS = ""
        ' In ValuesS the row's ECode, not its SCode, fills the first position, the one FieldsS
        ' calls SCode. The row's SCode appears only in ValuesA.
        If CSVData.ECode <> "" Then
            ValuesS = ValuesS & "'" & SqlText(CSVData.ECode) & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If CSVData.Name <> "" Then
            ValuesS = ValuesS & "'" & SqlText(CSVData.Name) & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If CSVData.NRightFName <> "" Then
            ValuesS = ValuesS & "'" & SqlText(CSVData.NRightFName) & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If CSVData.NRightColCode <> "" Then
            ValuesS = ValuesS & "'" & SqlText(CSVData.NRightColCode) & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If CSVData.IRightFName <> "" Then
            ValuesS = ValuesS & "'" & SqlText(CSVData.IRightFName) & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If CSVData.IRightColCode <> "" Then
            ValuesS = ValuesS & "'" & SqlText(CSVData.IRightColCode) & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        ' The last three section columns, Reserve1, Reserve2 and Reserve3, take the fixed values
        ' 0, FALSE and NULL whatever the CSV row holds.
        ValuesS = ValuesS & "0, "
        ValuesS = ValuesS & "FALSE, "
        ValuesS = ValuesS & "NULL"

        ' ValuesA is not cleared in this routine, so the pair is appended to whatever text the
        ' caller passes in. Starting from an empty string, with SCode "10" and ECode empty, it
        ' becomes "'10', NULL".
        If CSVData.SCode <> "" Then
            ValuesA = ValuesA & "'" & SqlText(CSVData.SCode) & "', "
        Else
            ValuesA = ValuesA & "NULL, "
        End If
        If CSVData.ECode <> "" Then
            ValuesA = ValuesA & "'" & SqlText(CSVData.ECode) & "'"
        Else
            ValuesA = ValuesA & "NULL"
        End If
    End Sub

    '*******************************************************************************************
    'Name:SectionInfoValues
    'function:コードマスタ登録用のSQLの値を作成します
    'class/camponents : SQLCreate.vb
    Public Sub SectionInfoValues(ByVal SInfo As SectionInfo_STR, ByVal AInfo As ArcInfo_STR, ByRef ValuesS As String, ByRef ValuesA As String)
        ' Both outputs are cleared first, and they are filled from the passed structures rather
        ' than shared records. ValuesS follows FieldsS, starting with SInfo.SCode, and ValuesA
        ' follows FieldsA.
        ValuesS = ""
        ValuesA = ""
        If SInfo.SCode <> "" Then
            ValuesS = ValuesS & "'" & SInfo.SCode & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If SInfo.Name <> "" Then
            ValuesS = ValuesS & "'" & SInfo.Name & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If SInfo.NRightFName <> "" Then
            ValuesS = ValuesS & "'" & SInfo.NRightFName & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If SInfo.NRightColCode <> "" Then
            ValuesS = ValuesS & "'" & SInfo.NRightColCode & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If SInfo.IRightFName <> "" Then
            ValuesS = ValuesS & "'" & SInfo.IRightFName & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        If SInfo.IRightColCode <> "" Then
            ValuesS = ValuesS & "'" & SInfo.IRightColCode & "', "
        Else
            ValuesS = ValuesS & "NULL, "
        End If
        ' Reserve1 is written unquoted through Format and Reserve2 as TRUE or FALSE, matching the
        ' seventh and eighth names of FieldsS.
        ValuesS = ValuesS & "" & Format(SInfo.Reserve1) & ", "
        If SInfo.Reserve2 = True Then
            ValuesS = ValuesS & "TRUE, "
        Else
            ValuesS = ValuesS & "FALSE, "
        End If
        If SInfo.Reserve3 <> "" Then
            ValuesS = ValuesS & "'" & SInfo.Reserve3 & "'"
        Else
            ValuesS = ValuesS & "NULL"
        End If

        ' The archive pair is SCode then ECode, as in FieldsA; ECode is last and carries no
        ' trailing comma.
        If AInfo.SCode <> "" Then
            ValuesA = ValuesA & "'" & AInfo.SCode & "', "
        Else
            ValuesA = ValuesA & "NULL, "
        End If
        If AInfo.ECode <> "" Then
            ValuesA = ValuesA & "'" & AInfo.ECode & "'"
        Else
            ValuesA = ValuesA & "NULL"
        End If
    End Sub

    'SectionInfo.Upで使います
    Public Sub SectionInfoCSVFields(ByRef FieldsS As String, ByRef FieldsA As String)
        ' FieldsS names the same nine columns, in the same order, as IndSectionInfoFields, and
        ' FieldsA names the two archive columns. SectionInfoCSVValues and SectionInfoValues both
        ' fill values in this order.
        FieldsS = "SCode, Name, NRightFName, NRightColCode, IRightFName, IRightColCode, Reserve1, Reserve2, Reserve3"
        FieldsA = "SCode, ECode"
    End Sub
    '**************************************
    'SectionInfo.Editのフォームから入力した情報をSectionInfo, ArchiveSectionInfoの
    '順にアップデートします
    'Code.Editを使いません
    '**************************************
    Public Sub SectionInfoSetValues(ByVal SInfo As SectionInfo_STR, ByVal AInfo As ArcInfo_STR, ByRef ValuesS As String, ByRef ValuesA As String)
        ' Produces "column = value" pairs for SET clauses instead of bare value lists: ValuesS for
        ' the section columns and ValuesA for the archive columns, both cleared first. Text passes
        ' through SqlText, so a Name of "a'b" gives "Name = 'a''b', " and an empty Name gives
        ' "Name = NULL, ".
        ValuesS = ""
        ValuesA = ""
        If SInfo.SCode <> "" Then
            ValuesS = ValuesS & "Scode = '" & SqlText(SInfo.SCode) & "', "
        Else
            ValuesS = ValuesS & "Scode = NULL, "
        End If
        If SInfo.Name <> "" Then
            ValuesS = ValuesS & "Name = '" & SqlText(SInfo.Name) & "', "
        Else
            ValuesS = ValuesS & "Name = NULL, "
        End If
        If SInfo.NRightFName <> "" Then
            ValuesS = ValuesS & "NRightFName = '" & SqlText(SInfo.NRightFName) & "', "
        Else
            ValuesS = ValuesS & "NRightFName = NULL, "
        End If
        If SInfo.NRightColCode <> "" Then
            ValuesS = ValuesS & "NRightColCode = '" & SqlText(SInfo.NRightColCode) & "', "
        Else
            ValuesS = ValuesS & "NRightColCode = NULL, "
        End If
        If SInfo.IRightFName <> "" Then
            ValuesS = ValuesS & "IRightFName = '" & SqlText(SInfo.IRightFName) & "', "
        Else
            ValuesS = ValuesS & "IRightFName = NULL, "
        End If
        If SInfo.IRightColCode <> "" Then
            ValuesS = ValuesS & "IRightColCode = '" & SqlText(SInfo.IRightColCode) & "', "
        Else
            ValuesS = ValuesS & "IRightColCode = NULL, "
        End If
        ' Reserve1 is assigned unquoted, so Reserve1 of 5 gives "Reserve1 = 5, ".
        ValuesS = ValuesS & "Reserve1 = " & Format(SInfo.Reserve1) & ", "
        If SInfo.Reserve2 = True Then
            ValuesS = ValuesS & "Reserve2 = TRUE, "
        Else
            ValuesS = ValuesS & "Reserve2 = FALSE, "
        End If
        ' Reserve3 ends ValuesS without a comma, so every section column is assigned exactly once
        ' and the list ends cleanly.
        If SInfo.Reserve3 <> "" Then
            ValuesS = ValuesS & "Reserve3 = '" & SqlText(SInfo.Reserve3) & "'"
        Else
            ValuesS = ValuesS & "Reserve3 = NULL"
        End If

        ' The archive assignments cover only SCode and ECode, and ECode closes the list without a
        ' comma.
        If AInfo.SCode <> "" Then
            ValuesA = ValuesA & "SCode = '" & SqlText(AInfo.SCode) & "', "
        Else
            ValuesA = ValuesA & "SCode = NULL, "
        End If
        If AInfo.ECode <> "" Then
            ValuesA = ValuesA & "ECode = '" & SqlText(AInfo.ECode) & "'"
        Else
            ValuesA = ValuesA & "ECode = NULL"
        End If

    End Sub
    '**************************************
    'Code.Editのフォームから入力した情報をSectionInfoにアップデートします
    'SectionInfo.Edit.vbでのみ使います
    '**************************************
    Public Sub IndSectionInfoSetValues(ByVal SInfo As SectionInfo_STR, ByRef ValuesS As String)
        ' Gives the same section SET list as ValuesS of SectionInfoSetValues, column for column,
        ' but without any archive half. Text members are placed between apostrophes exactly as
        ' they stand.
        ValuesS = ""
        If SInfo.SCode <> "" Then
            ValuesS = ValuesS & "Scode = '" & SInfo.SCode & "', "
        Else
            ValuesS = ValuesS & "Scode = NULL, "
        End If
        If SInfo.Name <> "" Then
            ValuesS = ValuesS & "Name = '" & SInfo.Name & "', "
        Else
            ValuesS = ValuesS & "Name = NULL, "
        End If
        If SInfo.NRightFName <> "" Then
            ValuesS = ValuesS & "NRightFName = '" & SInfo.NRightFName & "', "
        Else
            ValuesS = ValuesS & "NRightFName = NULL, "
        End If
        If SInfo.NRightColCode <> "" Then
            ValuesS = ValuesS & "NRightColCode = '" & SInfo.NRightColCode & "', "
        Else
            ValuesS = ValuesS & "NRightColCode = NULL, "
        End If
        If SInfo.IRightFName <> "" Then
            ValuesS = ValuesS & "IRightFName = '" & SInfo.IRightFName & "', "
        Else
            ValuesS = ValuesS & "IRightFName = NULL, "
        End If
        If SInfo.IRightColCode <> "" Then
            ValuesS = ValuesS & "IRightColCode = '" & SInfo.IRightColCode & "', "
        Else
            ValuesS = ValuesS & "IRightColCode = NULL, "
        End If
        ' Reserve1 is unquoted and Reserve2 becomes TRUE or FALSE, as in the other section
        ' builders.
        ValuesS = ValuesS & "Reserve1 = " & Format(SInfo.Reserve1) & ", "
        If SInfo.Reserve2 = True Then
            ValuesS = ValuesS & "Reserve2 = TRUE, "
        Else
            ValuesS = ValuesS & "Reserve2 = FALSE, "
        End If
        If SInfo.Reserve3 <> "" Then
            ValuesS = ValuesS & "Reserve3 = '" & SInfo.Reserve3 & "'"
        Else
            ValuesS = ValuesS & "Reserve3 = NULL"
        End If
    End Sub
    'ユーザー情報登録用のSQLデータを作成します
    Public Sub UserInfoCSVValues(ByVal UCSV As UserInfo_STR, ByRef Values As String)
        ' Builds a user value list from a passed structure, in the same 24-column order as
        ' UserinfoValues, but with every text member passed through SqlText. An Addr of "a'b"
        ' therefore becomes 'a''b'.
        Values = ""
        ' EntryDate is always written as a quoted date; there is no NULL case.
        Values = Values & "'" & Format(UCSV.EntryDate) & "', "
        If UCSV.UID <> "" Then
            Values = Values & "'" & SqlText(UCSV.UID) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UCSV.PWD <> "" Then
            Values = Values & "'" & SqlText(UCSV.PWD) & "', "
        Else
            Values = Values & "NULL, "
        End If

        If UCSV.Name <> "" Then
            Values = Values & "'" & SqlText(UCSV.Name) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UCSV.Role <> "" Then
            Values = Values & "'" & SqlText(UCSV.Role) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UCSV.Kind = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If UCSV.SCode <> "" Then
            Values = Values & "'" & SqlText(UCSV.SCode) & "', "
        Else
            Values = Values & "NULL, "
        End If
        ' DOB is unquoted and Closedate below is quoted, the same split as in UserinfoValues.
        Values = Values & "" & Format(UCSV.DOB) & ", "

        If UCSV.Addr <> "" Then
            Values = Values & "'" & SqlText(UCSV.Addr) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UCSV.TelNo <> "" Then
            Values = Values & "'" & SqlText(UCSV.TelNo) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UCSV.Free <> "" Then
            Values = Values & "'" & SqlText(UCSV.Free) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UCSV.DAddr <> "" Then
            Values = Values & "'" & SqlText(UCSV.DAddr) & "', "
        Else
            Values = Values & "NULL, "
        End If

        If UCSV.RAddr <> "" Then
            Values = Values & "'" & SqlText(UCSV.RAddr) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UCSV.CloseMark = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        Values = Values & "'" & Format(UCSV.Closedate) & "', "

        ' Question is written as a bare number, so a Question of 2 gives "2, ".
        Values = Values & "" & Format(UCSV.Question) & ", "
        If UCSV.Answer <> "" Then
            Values = Values & "'" & SqlText(UCSV.Answer) & "', "
        Else
            Values = Values & "NULL, "
        End If

        If UCSV.NRightFName <> "" Then
            Values = Values & "'" & SqlText(UCSV.NRightFName) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UCSV.NRightColCode <> "" Then
            Values = Values & "'" & SqlText(UCSV.NRightColCode) & "', "
        Else
            Values = Values & "NULL, "
        End If

        If UCSV.IRightFName <> "" Then
            Values = Values & "'" & SqlText(UCSV.IRightFName) & "', "
        Else
            Values = Values & "NULL, "
        End If
        If UCSV.IRightColCode <> "" Then
            Values = Values & "'" & SqlText(UCSV.IRightColCode) & "', "
        Else
            Values = Values & "NULL, "
        End If

        ' Reserve1 is unquoted, Reserve2 is TRUE or FALSE, and Reserve3 closes the list without a
        ' comma.
        Values = Values & "" & Format(UCSV.Reserve1) & ", "
        If UCSV.Reserve2 = True Then
            Values = Values & "TRUE, "
        Else
            Values = Values & "FALSE, "
        End If
        If UCSV.Reserve3 <> "" Then
            Values = Values & "'" & SqlText(UCSV.Reserve3) & "'"
        Else
            Values = Values & "NULL"
        End If
    End Sub

    ''' <summary>
    ''' Returns exactly the same 24 names as UserInfoFields, in the same order. Either list must
    ''' stay in step with the user value builders.
    ''' </summary>
    Public Sub UserInfoCSVFields(ByRef Fields As String)
        Fields = "EntryDate, UID, PWD, Name, Role, Kind, SCode, DOB, Addr, TelNo, "
        Fields = Fields & "Free, DAddr, RAddr, CloseMark, CloseDate, Question, Answer, "
        Fields = Fields & "NRightFName, NRightColCode, IRightFName, IRightColCode, Reserve1, Reserve2, Reserve3"
    End Sub

    ''' <summary>
    ''' Produces SET assignments for all 24 user columns, in the usual user order, with text passed
    ''' through SqlText. Every column is assigned on each call, so an empty member writes NULL over
    ''' the stored value; for example, an empty UID gives "UID = NULL, ".
    ''' </summary>
    Public Sub UserInfoSetValues(ByVal UI As UserInfo_STR, ByRef Values As String)
        Values = ""
        Values = Values & "EntryDate = '" & Format(UI.EntryDate) & "', "
        If UI.UID <> "" Then
            Values = Values & "UID = '" & SqlText(UI.UID) & "', "
        Else
            Values = Values & "UID = NULL, "
        End If
        If UI.PWD <> "" Then
            Values = Values & "PWD = '" & SqlText(UI.PWD) & "', "
        Else
            Values = Values & "PWD = NULL, "
        End If

        If UI.Name <> "" Then
            Values = Values & "Name = '" & SqlText(UI.Name) & "', "
        Else
            Values = Values & "Name = NULL, "
        End If
        If UI.Role <> "" Then
            Values = Values & "Role = '" & SqlText(UI.Role) & "', "
        Else
            Values = Values & "Role = NULL, "
        End If
        If UI.Kind = True Then
            Values = Values & "Kind = TRUE, "
        Else
            Values = Values & "Kind = FALSE, "
        End If
        If UI.SCode <> "" Then
            Values = Values & "SCode = '" & SqlText(UI.SCode) & "', "
        Else
            Values = Values & "SCode = NULL, "
        End If
        ' DOB is assigned unquoted while Closedate below is assigned a quoted date, mirroring the
        ' insert builders.
        Values = Values & "DOB = " & Format(UI.DOB) & ", "

        If UI.Addr <> "" Then
            Values = Values & "Addr = '" & SqlText(UI.Addr) & "', "
        Else
            Values = Values & "Addr = NULL, "
        End If
        If UI.TelNo <> "" Then
            Values = Values & "TelNo = '" & SqlText(UI.TelNo) & "', "
        Else
            Values = Values & "TelNo = NULL, "
        End If
        If UI.Free <> "" Then
            Values = Values & "Free = '" & SqlText(UI.Free) & "', "
        Else
            Values = Values & "Free = NULL, "
        End If
        If UI.DAddr <> "" Then
            Values = Values & "DAddr = '" & SqlText(UI.DAddr) & "', "
        Else
            Values = Values & "DAddr = NULL, "
        End If

        If UI.RAddr <> "" Then
            Values = Values & "RAddr = '" & SqlText(UI.RAddr) & "', "
        Else
            Values = Values & "RAddr = NULL, "
        End If
        If UI.CloseMark = True Then
            Values = Values & "CloseMark = TRUE, "
        Else
            Values = Values & "CloseMark = FALSE, "
        End If
        Values = Values & "Closedate = '" & Format(UI.Closedate) & "', "

        ' Question is assigned as a bare number, for example "Question = 3, ".
        Values = Values & "Question = " & Format(UI.Question) & ", "
        If UI.Answer <> "" Then
            Values = Values & "Answer = '" & SqlText(UI.Answer) & "', "
        Else
            Values = Values & "Answer = NULL, "
        End If

        If UI.NRightFName <> "" Then
            Values = Values & "NRightFName = '" & SqlText(UI.NRightFName) & "', "
        Else
            Values = Values & "NRightFName = NULL, "
        End If
        If UI.NRightColCode <> "" Then
            Values = Values & "NRightColCode = '" & SqlText(UI.NRightColCode) & "', "
        Else
            Values = Values & "NRightColCode = NULL, "
        End If

        If UI.IRightFName <> "" Then
            Values = Values & "IRightFName = '" & SqlText(UI.IRightFName) & "', "
        Else
            Values = Values & "IRightFName = NULL, "
        End If
        If UI.IRightColCode <> "" Then
            Values = Values & "IRightColCode = '" & SqlText(UI.IRightColCode) & "', "
        Else
            Values = Values & "IRightColCode = NULL, "
        End If

        Values = Values & "Reserve1 = " & Format(UI.Reserve1) & ", "
        If UI.Reserve2 = True Then
            Values = Values & "Reserve2 = TRUE, "
        Else
            Values = Values & "Reserve2 = FALSE, "
        End If
        If UI.Reserve3 <> "" Then
            Values = Values & "Reserve3 = '" & SqlText(UI.Reserve3) & "'"
        Else
            Values = Values & "Reserve3 = NULL"
        End If
    End Sub
    'データをリカバーするsql
    Public Sub RecoverWhere(ByVal UIDF As Boolean, ByVal UID As String, ByVal TermF As Boolean, ByVal FT As Date, ByVal TT As Date, ByRef Where As String)
        ' Builds a WHERE condition that always requires DelMark = TRUE and can be narrowed by
        ' user, by SRead date range, or by both. For example, UIDF True with UID "ab" and TermF
        ' False gives "UID = 'ab' AND DelMark = TRUE". With both flags False it gives just
        ' "DelMark = TRUE".
        Where = ""
        If UIDF = True Then
            Where = Where & "UID = '" & SqlText(UID) & "'"
        End If
        If TermF = True Then
            ' "=" binds tighter than And, so this reads as UIDF And (TermF = True). Inside this
            ' block TermF is already True, so the joining AND is added exactly when the UID
            ' condition was written first.
            If UIDF And TermF = True Then
                Where = Where & " AND "
            End If
            ' FT.Date and TT.Date drop the time of day, so both bounds fall at midnight; if SRead
            ' carries a time, a row read later on the TT day lies after the upper bound. The #
            ' marks delimit the date literals.
            Where = Where & "SRead >= #" & Format(FT.Date) & "# AND SRead <= #" & Format(TT.Date) & "#"
        End If
        ' Any earlier condition is joined to the mandatory DelMark test with AND; when there is
        ' none, the test stands alone.
        If Where <> "" Then
            Where = Where & " AND "
        End If
        Where = Where & "DelMark = TRUE"
    End Sub
    '上記sqlの値と場所
    Public Sub RecoverSetValues(ByVal Dt As DataInfo_STR, ByRef SetValues As String, ByRef Where As String)
        ' Targets a single row by DataNo and turns its DelMark back to FALSE; no other field of Dt
        ' is read.
        Where = "DataNo = " & Format(Dt.DataNo)
        SetValues = "DelMark = FALSE"
    End Sub
    'データの期限延長
    Public Sub ExpireWhere(ByVal UIDF As Boolean, ByVal UID As String, ByVal TermF As Boolean, ByVal FT As Date, ByVal TT As Date, ByRef Where As String)
        ' Uses the same optional UID and SRead prefix as RecoverWhere, then always requires ERead
        ' before today and InfiniteRead = FALSE. With only TermF set it gives "SRead >= #f# AND
        ' SRead <= #t# AND ERead < #today# AND InfiniteRead = FALSE".
        Where = ""
        If UIDF = True Then
            Where = Where & "UID = '" & SqlText(UID) & "'"
        End If
        If TermF = True Then
            If UIDF And TermF = True Then
                Where = Where & " AND "
            End If
            Where = Where & "SRead >= #" & Format(FT.Date) & "# AND SRead <= #" & Format(TT.Date) & "#"
        End If
        If Where <> "" Then
            Where = Where & " AND "
        End If
        ' Now.Date is today at midnight, so a row whose ERead falls on today is not matched; only
        ' dates from yesterday back qualify.
        Where = Where & "ERead < #" & Format(Now.Date) & "#"
        Where = Where & " AND InfiniteRead = FALSE"
    End Sub
    'データの期限延長の値と場所
    Public Sub ExpireSetValues(ByVal Dt As DataInfo_STR, ByRef SetValues As String, ByRef Where As String)
        ' Targets one row by DataNo and sets its new ERead and WarnningDate. Both are cut to the
        ' date part and, unlike the WHERE builders, are wrapped in apostrophes instead of # marks.
        Where = "DataNo = " & Format(Dt.DataNo)
        SetValues = "ERead = '" & Format(Dt.ERead.Date) & "', WarnningDate = '" & Format(Dt.WarnningDate.Date) & "'"
    End Sub
    '読了点検
    Public Sub ReaderChangeWhere1(ByVal Sw As Integer, ByVal UID As String, ByRef Wh As String)
        ' Always filters by UID, then Sw picks the ReadMark filter: 1 gives "AND ReadMark =
        ' FALSE", 2 adds nothing, and 3 gives "AND ReadMark = TRUE". Only these three values give
        ' a complete condition; any other value leaves the text ending in "ReadMark = " with
        ' nothing after it.
        Wh = "UID = '" & SqlText(UID) & "'"
        If Sw <> 2 Then
            Wh = Wh & " AND ReadMark = "
        End If
        If Sw = 1 Then
            Wh = Wh & "FALSE"
        End If
        If Sw = 3 Then
            Wh = Wh & "TRUE"
        End If
    End Sub
    '読了点検の場所
    Public Sub ChangeSetvalues(ByVal Ai As AddresseeInfo_STR, ByRef Sv As String, ByRef Wh As String)
        ' Sets UID and SCode, both passed through SqlText, on the single row identified by AddrNo.
        ' AddrNo is written unquoted as a number.
        Sv = "UID = '" & SqlText(Ai.UID) & "', SCode = '" & SqlText(Ai.SCode) & "'"
        Wh = "AddrNo = " & Format(Ai.AddrNo)
    End Sub

    Public Sub ResponseInfoWhere(ByVal Ri As ResponseInfo_STR, ByRef Wh As String)
        ' Matches response rows by both DataNo and UID, so one data item answered by several users
        ' is narrowed to one user's rows.
        Wh = "DataNo = " & Format(Ri.DataNo) & " AND UID = '" & SqlText(Ri.UID) & "'"
    End Sub

    Public Sub ResponseInfoWhereSV(ByVal Ri As ResponseInfo_STR, ByRef Wh As String, ByRef Sv As String)
        ' Targets one response by ResponseNo and sets its UID and Name; the extra space after "="
        ' does not change the condition.
        Wh = "ResponseNo =  " & Format(Ri.ResponseNo)
        Sv = "UID = '" & SqlText(Ri.UID) & "', Name = '" & SqlText(Ri.Name) & "'"
    End Sub

    'ログの整理
    Public Sub CleanUpWhere1(ByRef Wh As String)
        ' The cutoff is Now minus TimeLimit days and keeps the time of day; with TimeLimit 30 at
        ' 15:00, rows whose SRead is earlier than 15:00 thirty days ago qualify. Only rows that
        ' are both deleted and marked InfiniteRead are matched.
        Dim PastDate As Date = Now.AddDays(-ControlInfo.TimeLimit)
        Wh = "DelMark = TRUE AND InfiniteRead = TRUE AND SRead < #" & Format(PastDate) & "#"
    End Sub

    Public Sub CleanUpWhere2(ByRef Wh As String)
        ' Uses the same time-of-day cutoff as CleanUpWhere1, but matches non-infinite rows. A row
        ' also needs an ERead before today's midnight, so both age tests must hold before it is
        ' selected.
        Dim PastDate As Date = Now.AddDays(-ControlInfo.TimeLimit)
        Wh = "InfiniteRead = FALSE AND SRead < #" & Format(PastDate) & "#"
        Wh = Wh & " AND ERead < #" & Format(Now.Date) & "#"

    End Sub

    Public Sub MailSendFields(ByRef Fields As String)
        ' Seven column names, in the order MailSendValues writes its values.
        Fields = "Kind, Sender, Subject, SDate, EDate, RAddr, DataNo"
    End Sub
    '**************************************
    'SectionInfo.Upのechu時に呼び出します
    'ファイルログに記録する時に使われる名前と時間情報をつくります
    'MailSend/Recvをメールログテーブルに追加します
    '**************************************
    Public Sub MailSendValues(ByVal MailRequest_Data As MailRequest_STR, ByRef ValuesS As String)
        ' Writes one value row for those seven columns in a single statement continued across
        ' lines. Kind, Sender, Subject, SDate, EDate and RAddr are quoted, and DataNo is last and
        ' unquoted. Sender and Subject pass through SqlText, and the dates take Format's default
        ' text form.
        ValuesS = ""
        ValuesS = ValuesS & "'" & MailRequest_Data.Kind & "', '" & _
                            SqlText(MailRequest_Data.Sender) & "', '" & _
                            SqlText(MailRequest_Data.Subject) & "', '" & _
                            Format(MailRequest_Data.SDate) & "', '" & _
                            Format(MailRequest_Data.EDate) & "', '" & _
                            MailRequest_Data.RAddr & "', " & _
                            Format(MailRequest_Data.DataNo)
    End Sub

    Private Function SqlText(ByVal Text As String) As String
        ' Doubles every apostrophe so the text stays inside one quoted literal; "a'b" becomes
        ' "a''b". Callers add the surrounding apostrophes themselves.
        Return Replace(Text, "'", "''")
    End Function


End Module
