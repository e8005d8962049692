' Purges posted data records together with their attachments, addressees and responses, removes
' closed user accounts that no longer own any rows, tidies the attachment folders on disk, and
' hands an old-log date range to LogClear. CleanUpA is the single entry point. It walks tables in
' the VelvoMex2, VelvoMex3 and VelvoMex4 databases through the shared helpers RecordCountGet,
' RecordGet, RecordDelete and RecordUpdate, using shared connection, command and reader objects
' such as cn3, cmd3 and dr3, and record buffers such as DataInfo and UserInfo that the *Read calls
' fill. In every cascade, child rows and their folders are removed before the DataInfo row that
' owns them, and each removed DataInfo row or user is logged with the operator's ID.
' DeleteDirectory, RemoveReadonlyAttribute and GetSubfolders handle the disk side, and any failed
' database helper ends the whole program through End.
Imports System.Configuration

Module CleanUp1

    ''' <summary>
    ''' OPID and OPName identify who ran the purge and go into every log entry. The steps run in a
    ''' fixed order: the optional expiry step, two DataInfo purge passes, user removal, folder
    ''' sweeps and log trimming. Later steps therefore see the rows that earlier ones removed; for
    ''' example, the user step counts the DataInfo rows still left after both purges.
    ''' </summary>
    Public Sub CleanUpA(ByVal OPID As String, ByVal OPName As String)

        Dim reader As New AppSettingsReader()

        '設定ファイル読込み
        Dim DelUserData As String = reader.GetValue("DelUserData", Type.GetType("System.String")).ToString

        ' SelectFolders holds the folder paths returned by GetSubfolders and is cleared and reused
        ' for each attachment root.
        Dim SelectFolders As ArrayList
        Dim SDelFolderName As String
        Dim RDelFolderName As String
        Dim UserClean As Boolean
        ' DeleteMark means "may be removed" in the user step, but "keep this folder" in the final
        ' folder check.
        Dim DeleteMark As Boolean
        ' i, j, k and l count the loop nesting levels; l is also reused as a character position in
        ' the folder sweeps.
        Dim i, j, k, l As Integer

        Dim FolderName As String
        Dim DataCount, UserCount, AddresseeCount, AttchCount, ResponseCount, ResponseAttachCount As Integer
        ' These values are passed to RecordGet alongside the WHERE text; the purge loops reset
        ' them to 0 before each read.
        Dim DataNo, UserNo, RecNo, SubRecNo As Integer

        Dim UserWhere As String
        Dim SelectWhere As String
        Dim DataWhere As String
        Dim DeleteWhere As String
        Dim UpdateWhere As String
        ' UpdateOrder holds the column assignments passed to RecordUpdate.
        Dim UpdateOrder As String

        Dim DeleteData As String

        Dim TimeLimit As Date

        Dim LogSelectWhere As String
        Dim LogLimit As Date

        '業務終了者データ事前処理（DelUserData=Yの時のみ）
        If DelUserData = "Y" Then

            '終了者を特定
            UserWhere = "CloseMark = TRUE"
            ' A closed user is one with CloseMark = TRUE. As with every helper call in this
            ' method, a False result ends the whole program through End, so rows already changed
            ' stay changed and no later step runs.
            If RecordCountGet(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", UserWhere, UserCount, "674") = False Then End

            If UserCount > 0 Then
                UserNo = 0
                ' The closed users are visited in turn; this step only changes their DataInfo rows
                ' and never the user rows themselves.
                For i = 1 To UserCount

                    If RecordGet(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", UserWhere, UserNo, "675") = False Then End
                    UserInfoRead(dr22, UserInfo)

                    '利用者が投稿したデータを特定
                    SelectWhere = "UID = '" & Replace(UserInfo.UID, "'", "''") & "'"
                    ' Only rows without an end date that are not marked deleted are picked.
                    SelectWhere = SelectWhere & " AND InfiniteRead = TRUE AND DelMark = FALSE"
                    If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", SelectWhere, DataCount, "676") = False Then End

                    If DataCount > 0 Then
                        For j = 1 To DataCount
                            ' The update below makes the row stop matching InfiniteRead = TRUE, so
                            ' the matching set shrinks by one on every pass.
                            DataNo = 0
                            If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", SelectWhere, DataNo, "677") = False Then End
                            DataInfoRead(dr3, DataInfo)

                            '無期限データに閲覧期限を設定
                            DataInfo.InfiniteRead = False
                            ' SRead counts as the first day, hence the minus one. With
                            ' ControlInfo.TimeLimit = 30, ERead becomes SRead plus 29 days, a
                            ' 30-day window counted inclusively.
                            DataInfo.ERead = DataInfo.SRead.AddDays(ControlInfo.TimeLimit - 1)

                            UpdateWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                            ' Only the date part of ERead is written, in VB's general format.
                            ' InfiniteRead is cleared in the same statement, so the stored row
                            ' matches the buffer.
                            UpdateOrder = "InfiniteRead = FALSE, ERead = '" & Format(DataInfo.ERead.Date, "") & "'"
                            If RecordUpdate(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", UpdateWhere, UpdateOrder, "", "678") = False Then End
                        Next j
                    End If
                Next i
            End If
        End If

        ' SelectWhere is emptied and handed to CleanUpWhere1, and the resulting text is the
        ' DataInfo filter. The count taken next fixes how many passes the loop makes.
        SelectWhere = ""
        Call CleanUpWhere1(SelectWhere) '削除条件の設定
        If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", SelectWhere, DataCount, "478") = False Then End

        If DataCount > 0 Then

            For i = 1 To DataCount
                ' Each pass deletes the DataInfo row it read, which takes that row out of the
                ' filter, so DataNo is set back to 0 before the next read.
                DataNo = 0
                If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", SelectWhere, DataNo, "479") = False Then End
                Call DataInfoRead(dr3, DataInfo)

                '展開済みファイル情報削除
                DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DataWhere, AttchCount, "480") = False Then End
                If AttchCount > 0 Then
                    For j = 1 To AttchCount
                        RecNo = 0
                        If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DataWhere, RecNo, "481") = False Then End
                        Call AttachFileRead(dr3, SAttachFile)

                        '展開済みファイル削除
                        If j = 1 Then
                            SDelFolderName = DBPath & "\SAttachSave\" & SAttachFile.DataNo.ToString
                            Call DeleteDirectory(SDelFolderName)
                        End If

                        'ファイル情報削除
                        DeleteWhere = "AttachNo = " & Format(SAttachFile.AttachNo, "")
                        ' Deleting by AttachNo removes exactly the row just read, which shrinks
                        ' the DataWhere set by one per pass.
                        If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DeleteWhere, "482") = False Then End
                    Next j
                End If

                DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DataWhere, AttchCount, "483") = False Then End
                If AttchCount > 0 Then
                    For j = 1 To AttchCount
                        RecNo = 0
                        If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DataWhere, RecNo, "484") = False Then End
                        Call AttachFileRead(dr3, RAttachFile)

                        '展開済みファイル削除
                        If j = 1 Then
                            ' Receive attachments use the parallel RAttachSave\<DataNo> folder,
                            ' which is again removed only on the first record.
                            RDelFolderName = DBPath & "\RAttachSave\" & RAttachFile.DataNo.ToString
                            Call DeleteDirectory(RDelFolderName)
                        End If

                        'ファイル情報
                        DeleteWhere = "AttachNo = " & Format(RAttachFile.AttachNo, "")
                        If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DeleteWhere, "485") = False Then End
                    Next j
                End If

                '宛先情報削除
                DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                ' Addressee and response rows live in VelvoMex4 and are reached through cn4, cmd4
                ' and dr4 rather than the cn3 set.
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DataWhere, AddresseeCount, "486") = False Then End
                If AddresseeCount > 0 Then
                    For j = 1 To AddresseeCount
                        RecNo = 0
                        If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DataWhere, RecNo, "487") = False Then End
                        Call AddresseeInfoRead(dr4, AddresseeInfo)

                        ' Rows are removed one at a time by AddrNo; the count taken above decides
                        ' how many times this runs.
                        DeleteWhere = "AddrNo = " & Format(AddresseeInfo.AddrNo, "")
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DeleteWhere, "488") = False Then End
                    Next j
                End If

                '返信情報削除
                DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DataWhere, ResponseCount, "489") = False Then End
                If ResponseCount > 0 Then
                    For j = 1 To ResponseCount
                        RecNo = 0
                        If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DataWhere, RecNo, "490") = False Then End
                        Call ResponseInfoRead(dr4, ResponseInfo)

                        '添付ファイル情報削除
                        DeleteWhere = "ResponseNo = " & Format(ResponseInfo.ResponseNo, "")
                        ' DeleteWhere is keyed on ResponseNo here. It is reused unchanged further
                        ' down to delete the response row itself once its attachments are gone.
                        If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteWhere, ResponseAttachCount, "491") = False Then End
                        If ResponseAttachCount > 0 Then
                            For k = 1 To ResponseAttachCount
                                SubRecNo = 0
                                If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteWhere, SubRecNo, "492") = False Then End
                                Call ResponseAttachFileRead(dr4, ResponseAttachFile)

                                '展開済みファイル削除
                                If k = 1 Then
                                    FolderName = DBPath & "\ResAttachFile\" & ResponseAttachFile.ResponseNo.ToString
                                    Call DeleteDirectory(FolderName)
                                End If

                                DeleteData = "ResponseAttachNo = " & Format(ResponseAttachFile.ResponseAttachNo, "")
                                If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteData, "493") = False Then End
                            Next k
                        End If

                        '返信情報削除
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DeleteWhere, "494") = False Then End
                    Next j
                End If

                'データ情報削除
                DeleteWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                ' The parent row goes last. A failure in any earlier delete would already have
                ' ended the run before this point, so no DataInfo row is removed while its
                ' children remain.
                If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", DeleteWhere, "495") = False Then End

                ' LogWkClear resets the shared LogFile buffer before each entry. Code 5100 records
                ' the removed row's DataNo, Subject, SRead and ERead, with the dates in general
                ' format.
                Call LogWkClear(LogFile)
                LogFile.LogDate = Now
                LogFile.LogCode = "5100"
                LogFile.UID = OPID
                LogFile.Name = OPName
                LogFile.LogData1 = DataInfo.DataNo.ToString
                LogFile.LogData2 = DataInfo.Subject
                LogFile.LogData3 = Format(DataInfo.SRead, "")
                LogFile.LogData4 = Format(DataInfo.ERead, "")
                ' OPID "00000000" is written through LogSelectWrite with selector 18; any other
                ' operator ID goes through LogWrite.
                If OPID <> "00000000" Then
                    Call LogWrite(LogFile)
                Else
                    Call LogSelectWrite(18, LogFile)
                End If
            Next i
        End If

        'Datainfo側でふるい落とされたデータを再度ふるい落とし
        SelectWhere = ""
        ' A second pass repeats the same deletion cascade with the condition built by
        ' CleanUpWhere2. Only the filter and the error codes differ, and removed rows are again
        ' logged under code 5100.
        Call CleanUpWhere2(SelectWhere)
        If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", SelectWhere, DataCount, "496") = False Then End

        If DataCount > 0 Then
            For i = 1 To DataCount
                DataNo = 0
                If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", SelectWhere, DataNo, "497") = False Then End
                ' As in the first pass, each deleted DataInfo row leaves the filter, so every read
                ' starts again from DataNo 0.
                Call DataInfoRead(dr3, DataInfo)

                '展開済みファイル情報削除
                DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DataWhere, AttchCount, "498") = False Then End
                If AttchCount > 0 Then
                    For j = 1 To AttchCount
                        RecNo = 0
                        If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DataWhere, RecNo, "499") = False Then End
                        Call AttachFileRead(dr3, SAttachFile)

                        '展開済みファイル削除
                        If j = 1 Then
                            SDelFolderName = DBPath & "\SAttachSave\" & SAttachFile.DataNo.ToString
                            Call DeleteDirectory(SDelFolderName)
                        End If

                        'ファイル情報削除
                        DeleteWhere = "AttachNo = " & Format(SAttachFile.AttachNo, "")
                        If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DeleteWhere, "500") = False Then End
                    Next j
                End If

                ' The receive attachment rows and the RAttachSave folder of this DataNo are
                ' cleared the same way.
                DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DataWhere, AttchCount, "501") = False Then End
                If AttchCount > 0 Then
                    For j = 1 To AttchCount
                        RecNo = 0
                        If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DataWhere, RecNo, "502") = False Then End
                        Call AttachFileRead(dr3, RAttachFile)

                        '展開済みファイル削除
                        If j = 1 Then
                            RDelFolderName = DBPath & "\RAttachSave\" & RAttachFile.DataNo.ToString
                            Call DeleteDirectory(RDelFolderName)
                        End If

                        'ファイル情報
                        DeleteWhere = "AttachNo = " & Format(RAttachFile.AttachNo, "")
                        If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DeleteWhere, "503") = False Then End
                    Next j
                End If

                '宛先情報削除
                DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                ' Addressee rows for this DataNo are removed from VelvoMex4 one by one.
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DataWhere, AddresseeCount, "504") = False Then End
                If AddresseeCount > 0 Then
                    For j = 1 To AddresseeCount
                        RecNo = 0
                        If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DataWhere, RecNo, "505") = False Then End
                        Call AddresseeInfoRead(dr4, AddresseeInfo)

                        DeleteWhere = "AddrNo = " & Format(AddresseeInfo.AddrNo, "")
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DeleteWhere, "506") = False Then End
                    Next j
                End If

                '返信情報削除
                DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DataWhere, ResponseCount, "507") = False Then End
                If ResponseCount > 0 Then
                    RecNo = 0
                    For j = 1 To ResponseCount
                        RecNo = 0
                        If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DataWhere, RecNo, "508") = False Then End
                        Call ResponseInfoRead(dr4, ResponseInfo)

                        '添付ファイル情報削除
                        DeleteWhere = "ResponseNo = " & Format(ResponseInfo.ResponseNo, "")
                        If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteWhere, ResponseAttachCount, "509") = False Then End
                        If ResponseAttachCount > 0 Then
                            For k = 1 To ResponseAttachCount
                                SubRecNo = 0
                                If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteWhere, SubRecNo, "510") = False Then End
                                Call ResponseAttachFileRead(dr4, ResponseAttachFile)

                                '展開済みファイル削除
                                If k = 1 Then
                                    ' The folder is keyed by ResponseNo and removed once per
                                    ' response.
                                    FolderName = DBPath & "\ResAttachFile\" & ResponseAttachFile.ResponseNo.ToString
                                    Call DeleteDirectory(FolderName)
                                End If

                                DeleteData = "ResponseAttachNo = " & Format(ResponseAttachFile.ResponseAttachNo, "")
                                If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteData, "511") = False Then End
                            Next k
                        End If

                        '返信情報削除
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DeleteWhere, "512") = False Then End
                    Next j
                End If

                'データ情報削除
                DeleteWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                ' The parent DataInfo row is removed only after all of its children.
                If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", DeleteWhere, "513") = False Then End

                Call LogWkClear(LogFile)
                LogFile.LogDate = Now
                LogFile.LogCode = "5100"
                LogFile.UID = OPID
                LogFile.Name = OPName
                LogFile.LogData1 = DataInfo.DataNo.ToString
                LogFile.LogData2 = DataInfo.Subject
                LogFile.LogData3 = Format(DataInfo.SRead, "")
                LogFile.LogData4 = Format(DataInfo.ERead, "")
                ' Log routing is the same as in the first pass: selector 18 for OPID "00000000",
                ' LogWrite otherwise.
                If OPID <> "00000000" Then
                    Call LogWrite(LogFile)
                Else
                    Call LogSelectWrite(18, LogFile)
                End If
            Next i
        End If

        ' UserClean stays False in this method, so a closed user is removed only when no DataInfo,
        ' AddresseeInfo or ResponseInfo row still carries the UID. Each check below that finds
        ' such rows clears DeleteMark.
        UserClean = False
        ' DelUserCount is shared state reset at the start of this step. Together with DelUserID
        ' and DelUserName it lists the users removed by this call.
        DelUserCount = 0
        UserWhere = "CloseMark = TRUE"
        If RecordCountGet(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", UserWhere, UserCount, "514") = False Then End
        If UserCount > 0 Then
            UserNo = 0
            For i = 1 To UserCount
                If RecordGet(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", UserWhere, UserNo, "515") = False Then End
                UserInfoRead(dr22, UserInfo)

                DeleteMark = True '削除可能
                ' The same UID filter is used for DataInfo, AddresseeInfo and ResponseInfo, and
                ' for the UserInfo delete itself.
                SelectWhere = "UID = '" & Replace(UserInfo.UID, "'", "''") & "'"
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", SelectWhere, DataCount, "516") = False Then End

                'データに関する情報が残っている場合
                If DataCount > 0 Then
                    ' Any DataInfo row still owned by the user, including one that survived both
                    ' purge passes, keeps the account.
                    DeleteMark = False
                    If UserClean = True Then
                        For j = 1 To DataCount
                            DataNo = 0
                            If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", SelectWhere, DataNo, "517") = False Then End
                            Call DataInfoRead(dr3, DataInfo)

                            '展開済みファイル情報削除
                            DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                            If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DataWhere, AttchCount, "518") = False Then End
                            If AttchCount > 0 Then
                                For k = 1 To AttchCount
                                    RecNo = 0
                                    If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DataWhere, RecNo, "519") = False Then End
                                    Call AttachFileRead(dr3, SAttachFile)

                                    '展開済みファイル削除
                                    If k = 1 Then
                                        SDelFolderName = DBPath & "\SAttachSave\" & SAttachFile.DataNo.ToString
                                        Call DeleteDirectory(SDelFolderName)
                                    End If

                                    'ファイル情報削除
                                    DeleteWhere = "AttachNo = " & Format(SAttachFile.AttachNo, "")
                                    If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DeleteWhere, "520") = False Then End
                                Next k
                            End If

                            DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                            If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DataWhere, AttchCount, "521") = False Then End
                            If AttchCount > 0 Then
                                For k = 1 To AttchCount
                                    RecNo = 0
                                    If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DataWhere, RecNo, "522") = False Then End
                                    Call AttachFileRead(dr3, RAttachFile)

                                    '展開済みファイル削除
                                    If k = 1 Then
                                        RDelFolderName = DBPath & "\RAttachSave\" & RAttachFile.DataNo.ToString
                                        Call DeleteDirectory(RDelFolderName)
                                    End If

                                    'ファイル情報
                                    DeleteWhere = "AttachNo = " & Format(RAttachFile.AttachNo, "")
                                    If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DeleteWhere, "523") = False Then End
                                Next k
                            End If

                            '宛先情報削除
                            DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                            If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DataWhere, AddresseeCount, "524") = False Then End
                            If AddresseeCount > 0 Then
                                For k = 1 To AddresseeCount
                                    RecNo = 0
                                    If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DataWhere, RecNo, "525") = False Then End
                                    Call AddresseeInfoRead(dr4, AddresseeInfo)

                                    DeleteWhere = "AddrNo = " & Format(AddresseeInfo.AddrNo, "")
                                    If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DeleteWhere, "526") = False Then End
                                Next k
                            End If

                            '返信情報削除
                            DataWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                            If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DataWhere, ResponseCount, "527") = False Then End
                            If ResponseCount > 0 Then
                                For k = 1 To ResponseCount
                                    RecNo = 0
                                    If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DataWhere, RecNo, "528") = False Then End
                                    Call ResponseInfoRead(dr4, ResponseInfo)

                                    '添付ファイル情報削除
                                    DeleteWhere = "ResponseNo = " & Format(ResponseInfo.ResponseNo, "")
                                    If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteWhere, ResponseAttachCount, "529") = False Then End
                                    If ResponseAttachCount > 0 Then
                                        For l = 1 To ResponseAttachCount
                                            SubRecNo = 0
                                            If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteWhere, SubRecNo, "530") = False Then End
                                            Call ResponseAttachFileRead(dr4, ResponseAttachFile)

                                            '展開済みファイル削除
                                            If l = 1 Then
                                                FolderName = DBPath & "\ResAttachFile\" & ResponseAttachFile.ResponseNo.ToString
                                                Call DeleteDirectory(FolderName)
                                            End If

                                            DeleteData = "ResponseAttachNo = " & Format(ResponseAttachFile.ResponseAttachNo, "")
                                            If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteData, "531") = False Then End
                                        Next l
                                    End If

                                    '返信情報削除
                                    If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DeleteWhere, "532") = False Then End
                                Next k
                            End If

                            'データ情報削除
                            DeleteWhere = "DataNo = " & Format(DataInfo.DataNo, "")
                            If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", DeleteWhere, "533") = False Then End

                            Call LogWkClear(LogFile)
                            LogFile.LogDate = Now
                            LogFile.LogCode = "5105"
                            LogFile.UID = OPID
                            LogFile.Name = OPName
                            LogFile.LogData1 = DataInfo.DataNo.ToString
                            LogFile.LogData2 = DataInfo.Subject
                            LogFile.LogData3 = Format(DataInfo.SRead, "")
                            LogFile.LogData4 = Format(DataInfo.ERead, "")
                            If OPID <> "00000000" Then
                                Call LogWrite(LogFile)
                            Else
                                Call LogSelectWrite(18, LogFile)
                            End If
                        Next j
                    End If
                End If

                'アドレス情報が残っている場合
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", SelectWhere, DataCount, "534") = False Then End
                ' Remaining AddresseeInfo rows that carry this UID also block removal.
                If DataCount > 0 Then
                    DeleteMark = False
                    If UserClean = True Then
                        DataNo = 0
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", SelectWhere, "535") = False Then End
                    End If
                End If

                '返信情報が残っている場合
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", SelectWhere, DataCount, "536") = False Then End
                ' Remaining ResponseInfo rows that carry this UID block removal as well.
                If DataCount > 0 Then
                    DeleteMark = False
                    If UserClean = True Then
                        For j = 1 To DataCount
                            DataNo = 0
                            If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", SelectWhere, DataNo, "537") = False Then End
                            Call ResponseInfoRead(dr4, ResponseInfo)

                            '添付ファイル情報削除
                            DeleteWhere = "ResponseNo = " & Format(ResponseInfo.ResponseNo, "")
                            If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteWhere, ResponseAttachCount, "538") = False Then End
                            If ResponseAttachCount > 0 Then
                                For k = 1 To ResponseAttachCount
                                    SubRecNo = 0
                                    If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DeleteWhere, SubRecNo, "539") = False Then End
                                    Call ResponseAttachFileRead(dr4, ResponseAttachFile)

                                    '展開済みファイル削除
                                    If k = 1 Then
                                        FolderName = DBPath & "\ResAttachFile\" & ResponseAttachFile.ResponseNo.ToString
                                        Call DeleteDirectory(FolderName)
                                    End If

                                    DeleteData = "ResponseAttachNo = " & Format(ResponseAttachFile.ResponseAttachNo, "")
                                    If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", DeleteData, "540") = False Then End
                                Next k
                            End If

                            '返信情報削除
                            If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", DeleteWhere, "541") = False Then End
                        Next
                    End If
                End If

                If UserClean = True Then DeleteMark = True

                '削除可能の場合
                If DeleteMark = True Then
                    ' The UserInfo row is deleted through the same UID filter.
                    If RecordDelete(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", SelectWhere, "542") = False Then End
                    DelUserCount = DelUserCount + 1

                    ' The lists are 1-based, with index 0 unused. The first removal re-creates
                    ' both arrays with upper bound 1, discarding anything left from an earlier
                    ' call. Later removals grow them by one with Preserve, so the third removed
                    ' user is stored at index 3.
                    If DelUserCount = 1 Then
                        ReDim DelUserID(DelUserCount)
                        ReDim DelUserName(DelUserCount)
                    Else
                        ReDim Preserve DelUserID(DelUserCount)
                        ReDim Preserve DelUserName(DelUserCount)
                    End If
                    DelUserID(DelUserCount) = UserInfo.UID
                    DelUserName(DelUserCount) = UserInfo.Name

                    ' Code 5110 logs the removed user's ID and name; for OPID "00000000" this
                    ' entry goes through selector 19 instead of 18.
                    Call LogWkClear(LogFile)
                    LogFile.LogDate = Now
                    LogFile.LogCode = "5110"
                    LogFile.UID = OPID
                    LogFile.Name = OPName
                    LogFile.LogData1 = DelUserID(DelUserCount)
                    LogFile.LogData2 = DelUserName(DelUserCount)
                    If OPID <> "00000000" Then
                        Call LogWrite(LogFile)
                    Else
                        Call LogSelectWrite(19, LogFile)
                    End If
                End If
            Next i
        End If

        'ゴミフォルダの整理
        'SAttachSave
        SelectFolders = New ArrayList

        ' Each of the three attachment roots is swept in turn.
        SelectFolders.Clear()

        ' GetDirectories throws when the root is missing and this call has no Try, so all three
        ' roots must exist before CleanUpA runs.
        Call GetSubfolders(DBPath & "\SAttachSave", SelectFolders)

        If SelectFolders.Count > 0 Then
            ' l is the 1-based position of the first character after "root\". For a root
            ' "C:\D\SAttachSave" of 16 characters, l = 18.
            l = (DBPath & "\SAttachSave").Length + 2
            For Each SFilePath As String In SelectFolders
                ' Folders named <14 digits>_<more> are removed. In
                ' "C:\D\SAttachSave\12345678901234_a", characters 18 to 31 are the digits and
                ' character 32 is the underscore. The length test (33 > 32) requires at least one
                ' character after the underscore.
                If SFilePath.Length > l + 14 Then
                    If IsNumeric(Mid(SFilePath, l, 14)) = True AndAlso Mid(SFilePath, l + 14, 1) = "_" Then
                        ' The list also holds subfolders at any depth, and a subfolder of a
                        ' matching folder matches too because it shares the prefix. Once its
                        ' parent has been removed in this loop it is already gone, so its
                        ' existence is checked first.
                        If System.IO.Directory.Exists(SFilePath) = True Then
                            ' Errors are swallowed so that one locked folder does not stop the
                            ' sweep of the rest.
                            Try
                                Call DeleteDirectory(SFilePath)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Next
        End If

        'RAttachSave
        SelectFolders.Clear()
        Call GetSubfolders(DBPath & "\RAttachSave", SelectFolders)

        If SelectFolders.Count > 0 Then
            ' Same pattern check for the receive attachment root. l is recomputed because this
            ' root name has a different length.
            l = (DBPath & "\RAttachSave").Length + 2
            For Each SFilePath As String In SelectFolders
                If SFilePath.Length > l + 14 Then
                    If IsNumeric(Mid(SFilePath, l, 14)) = True AndAlso Mid(SFilePath, l + 14, 1) = "_" Then
                        If System.IO.Directory.Exists(SFilePath) = True Then
                            Try
                                Call DeleteDirectory(SFilePath)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Next
        End If

        'ResAttachFile
        SelectFolders.Clear()
        Call GetSubfolders(DBPath & "\ResAttachFile", SelectFolders)

        If SelectFolders.Count > 0 Then
            ' Same pattern check again for the response attachment root, with l recomputed for its
            ' length.
            l = (DBPath & "\ResAttachFile").Length + 2
            For Each SFilePath As String In SelectFolders
                If SFilePath.Length > l + 14 Then
                    If IsNumeric(Mid(SFilePath, l, 14)) = True AndAlso Mid(SFilePath, l + 14, 1) = "_" Then
                        If System.IO.Directory.Exists(SFilePath) = True Then
                            Try
                                Call DeleteDirectory(SFilePath)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Next
        End If

        SelectFolders.Clear()

        '最終確認
        Call GetSubfolders(DBPath & "\SAttachSave", SelectFolders)
        ' A folder left under SAttachSave survives only if its name is a number N and SAttachFile
        ' still has rows with DataNo = N; every other folder is deleted.
        For Each SFilePath As String In SelectFolders
            DeleteMark = False
            ' FolderName is the part of the path after "root\". A nested path such as 152\x is not
            ' numeric, so it is deleted even when folder 152 is kept.
            FolderName = Mid(SFilePath, (DBPath & "\SAttachSave").Length + 2)
            If IsNumeric(FolderName) = True Then
                ' The name has passed IsNumeric, so it goes into the SQL without quotes.
                DataWhere = "DataNo = " & FolderName
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", DataWhere, AttchCount, "648") = False Then End
                If AttchCount > 0 Then
                    DeleteMark = True
                End If
            End If

            If DeleteMark = False Then
                Try
                    Call DeleteDirectory(SFilePath)
                Catch ex As Exception
                End Try
            End If
        Next
        SelectFolders.Clear()

        ' Receive attachment folders are kept only while RAttachFile rows for that DataNo exist.
        Call GetSubfolders(DBPath & "\RAttachSave", SelectFolders)
        For Each SFilePath As String In SelectFolders
            DeleteMark = False
            FolderName = Mid(SFilePath, (DBPath & "\RAttachSave").Length + 2)
            If IsNumeric(FolderName) = True Then
                DataWhere = "DataNo = " & FolderName
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", DataWhere, AttchCount, "649") = False Then End
                If AttchCount > 0 Then
                    DeleteMark = True
                End If
            End If

            If DeleteMark = False Then
                Try
                    Call DeleteDirectory(SFilePath)
                Catch ex As Exception
                End Try
            End If
        Next
        SelectFolders.Clear()

        Call GetSubfolders(DBPath & "\ResAttachFile", SelectFolders)
        ' Response attachment folders are matched against ResponseAttachFile by ResponseNo, not by
        ' DataNo.
        For Each SFilePath As String In SelectFolders
            DeleteMark = False
            FolderName = Mid(SFilePath, (DBPath & "\ResAttachFile").Length + 2)
            If IsNumeric(FolderName) = True Then
                DataWhere = "ResponseNo = " & FolderName
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", DataWhere, AttchCount, "650") = False Then End
                If AttchCount > 0 Then
                    DeleteMark = True
                End If
            End If

            If DeleteMark = False Then
                Try
                    Call DeleteDirectory(SFilePath)
                Catch ex As Exception
                End Try
            End If
        Next

        ' TimeLimit lies ControlInfo.LogTimeLimit days before now; with LogTimeLimit = 90 it is 90
        ' days ago.
        TimeLimit = Now.AddDays(-ControlInfo.LogTimeLimit)

        LogSelectWhere = ""
        ' LogLimit is set 5000 days back, so the two dates passed to LogClear span from about 13.7
        ' years ago up to TimeLimit. The extra condition is empty and the fourth argument is 0.
        LogLimit = Now.AddDays(-5000)
        Call LogClear(False, LogLimit, TimeLimit, 0, LogSelectWhere, LogArray, LogArrayCount)

    End Sub

    ''' <summary>
    ''' フォルダ削除
    ''' </summary>
    ''' <param name="dir"></param>
    ''' <remarks></remarks>
    Private Sub DeleteDirectory(ByVal dir As String)
        ' Read-only flags are cleared through the whole tree first, because a recursive
        ' DirectoryInfo.Delete fails on read-only entries. The folder and everything under it are
        ' then removed, and any failure of the delete propagates to the caller.
        Dim dirInfo As New System.IO.DirectoryInfo(dir)
        ' A folder that is already gone leaves nothing to delete.
        If Not dirInfo.Exists Then Exit Sub
        Call RemoveReadonlyAttribute(dirInfo)
        dirInfo.Delete(True)
    End Sub

    ''' <summary>
    ''' フォルダ内の読み取り属性を無効にする
    ''' </summary>
    ''' <param name="dirInfo"></param>
    ''' <remarks></remarks>
    Private Sub RemoveReadonlyAttribute(ByVal dirInfo As System.IO.DirectoryInfo)
        'フォルダの属性を調べ、ReadOnlyなら解除する
        If (dirInfo.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
            ' Attributes are replaced with Normal rather than having only ReadOnly cleared, which
            ' also drops Hidden and other flags; the folder is deleted right afterwards.
            dirInfo.Attributes = System.IO.FileAttributes.Normal
        End If
        'フォルダ内のすべてのファイルについて
        For Each f As System.IO.FileInfo In dirInfo.GetFiles()
            '属性を調べ、ReadOnlyなら解除する
            If (f.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                ' Files get the same treatment; subfolders are then handled by the recursive call
                ' for each one.
                f.Attributes = System.IO.FileAttributes.Normal
            End If
        Next

        'サブフォルダをすべて取得する
        For Each di As System.IO.DirectoryInfo In dirInfo.GetDirectories()
            'サブフォルダ内のファイルとフォルダの読み取り属性を更に調べる
            Call RemoveReadonlyAttribute(di)
        Next
    End Sub

    ''' <summary>
    ''' パス名文字列を表すArrayListのすべてにサブフォルダを追記するサブルーチン
    ''' </summary>
    ''' <param name="folderName">取得するサブフォルダ</param>
    ''' <param name="subFolders">パス名文字列を表すArrayList</param>
    ''' <remarks></remarks>
    Private Sub GetSubfolders(ByVal folderName As String, ByRef subFolders As ArrayList)
        ' The walk is depth-first. Each folder is added before its own subfolders, so a parent
        ' always comes before its children in the list, and the results accumulate in the list
        ' passed in rather than in a new one.
        Dim ss As String
        ' Directory.GetDirectories throws for a missing folderName, and nothing here catches it.
        For Each ss In System.IO.Directory.GetDirectories(folderName)
            subFolders.Add(ss)
            GetSubfolders(ss, subFolders)
        Next
    End Sub

    ''' <summary>
    ''' ログファイル書込(DBオープンのある窓用)
    ''' </summary>
    ''' <param name="LogWk">ログファイルデータ</param>
    ''' <remarks></remarks>
    Private Sub LogWriteNoOpen(ByVal LogWk As LogFile_STR)

        ' Builds one INSERT of fourteen columns into the LogFile table of VelvoMex5, with the
        ' values assembled in the same order as Column.
        Dim Column As String
        Dim Data As String

        Column = "LogDate, LogCode, UID, Name, LogData1, LogData2, LogData3, LogData4, LogData5, LogData6, LogData7, LogData8, LogData9, LogData10"
        ' LogDate uses VB's general date format. LogCode, UID and Name are always quoted, with
        ' single quotes doubled, even when empty.
        Data = "'" & Format(LogWk.LogDate, "") & "', '" & Replace(LogWk.LogCode, "'", "''") & "', '" & Replace(LogWk.UID, "'", "''") & "', '" & Replace(LogWk.Name, "'", "''") & "', "

        ' Each of LogData1 to LogData10 becomes a quoted literal when non-empty and SQL NULL when
        ' empty, so blank fields are stored as NULL rather than as empty strings.
        If LogWk.LogData1 <> "" Then
            Data = Data & "'" & Replace(LogWk.LogData1, "'", "''") & "', "
        Else
            Data = Data & "NULL, "
        End If
        If LogWk.LogData2 <> "" Then
            Data = Data & "'" & Replace(LogWk.LogData2, "'", "''") & "', "
        Else
            Data = Data & "NULL, "
        End If
        If LogWk.LogData3 <> "" Then
            Data = Data & "'" & Replace(LogWk.LogData3, "'", "''") & "', "
        Else
            Data = Data & "NULL, "
        End If
        If LogWk.LogData4 <> "" Then
            Data = Data & "'" & Replace(LogWk.LogData4, "'", "''") & "', "
        Else
            Data = Data & "NULL, "
        End If
        If LogWk.LogData5 <> "" Then
            Data = Data & "'" & Replace(LogWk.LogData5, "'", "''") & "', "
        Else
            Data = Data & "NULL, "
        End If
        If LogWk.LogData6 <> "" Then
            Data = Data & "'" & Replace(LogWk.LogData6, "'", "''") & "', "
        Else
            Data = Data & "NULL, "
        End If
        If LogWk.LogData7 <> "" Then
            Data = Data & "'" & Replace(LogWk.LogData7, "'", "''") & "', "
        Else
            Data = Data & "NULL, "
        End If
        If LogWk.LogData8 <> "" Then
            Data = Data & "'" & Replace(LogWk.LogData8, "'", "''") & "', "
        Else
            Data = Data & "NULL, "
        End If
        If LogWk.LogData9 <> "" Then
            Data = Data & "'" & Replace(LogWk.LogData9, "'", "''") & "', "
        Else
            Data = Data & "NULL, "
        End If
        If LogWk.LogData10 <> "" Then
            ' The last value has no trailing comma, which closes the list that Column pairs with.
            Data = Data & "'" & Replace(LogWk.LogData10, "'", "''") & "'"
        Else
            Data = Data & "NULL"
        End If

        'ログ専用の更新
        If DBOpen(cn2, "VelvoMex5", "273") = False Then End
        ' cn2 is opened for VelvoMex5 just above, used for this single insert and closed below;
        ' each of the three steps ends the program on failure.
        If LogInsert(cn2, "VelvoMex5", "LogFile", Column, Data, "274") = False Then End
        If DBClose(cn2, "275") = False Then End

    End Sub
End Module
