Option Strict Off
Option Explicit On

Imports System.IO
''' <summary>
''' Runs one full maintenance sweep over the posting, response, user and log tables and the
''' attachment folders under DBPath. CleanUpA works in a fixed order: it can end unlimited read
''' periods, then removes two selections of expired postings together with their attachments,
''' addressees and responses, then removes closed users who own no rows, and finally deletes stray
''' and orphaned folders and old log rows. Every step goes through the shared connection, command
''' and reader sets and the shared record buffers, and any helper that returns False ends the
''' program. All folder removal goes through DeleteDirectory, and GetSubfolders supplies nested
''' folder lists.
''' </summary>
Module CleanUp1
    '===============================================================================
    '   機能）　クリーンナップ処理（全てを処理する）
    '-------------------------------------------------------------------------------
    Public Sub CleanUpA(ByVal OPID As String, ByVal OPName As String)
        ' OPID and OPName only fill the UID and Name fields of the log entries written below; they
        ' do not narrow which rows or folders are cleaned, so every run sweeps the whole store.
        Dim DData As String
        ' GetValue throws when the DelUserData key is absent from appSettings, so a config without
        ' that key stops the run before any row or folder is touched. The value is read as text
        ' and compared below.
        Dim AppSet As New System.Configuration.AppSettingsReader ' App.config用
        '削除ユーザーデータ保存
        DData = AppSet.GetValue("DelUserData", System.Type.GetType("System.String")).ToString
        ' Each Count variable holds a total that RecordCountGet reads once before its loop starts,
        ' and the matching Inx variable only drives the For loop; the index actually handed to
        ' RecordGet is kept in the separate RecInx-style variables.
        Dim UserCount As Integer
        Dim UserInx As Integer
        Dim UserRecInx As Integer
        Dim UserKeepCount As Integer
        Dim RecInx As Integer
        ' DataCount is reused as a plain counter by later steps as well: the closed-user checks on
        ' AddresseeInfo and ResponseInfo and the folder checks all write their totals into it.
        Dim DataCount As Integer
        Dim DataInx As Integer
        Dim DataRecInx As Integer
        Dim AttachCount As Integer
        Dim AttachInx As Integer
        Dim ResInx As Integer
        Dim AddresseeCount As Integer
        Dim AddresseeInx As Integer
        Dim ResponseCount As Integer
        Dim ResponseInx As Integer
        Dim ResAttachCount As Integer
        Dim ResAttachInx As Integer
        ' WhereStr to WhereStr4 hold raw SQL fragments. Most are WHERE conditions, but in the
        ' unlimited-read step WhereStr2 is the SET list passed to RecordUpdate. Text taken from
        ' stored rows is wrapped in quotes with inner single quotes doubled.
        Dim WhereStr As String
        Dim WhereStr1 As String
        Dim WhereStr2 As String
        Dim WhereStr3 As String
        Dim WhereStr4 As String
        ' i is one list reused for all six folder scans and cleared before each one, because
        ' GetSubfolders only appends to it.
        Dim i As System.Collections.ArrayList
        Dim normalDir As String
        ' strHabdle and normalDir take the list items in the For Each loops; under Option Strict
        ' Off each ArrayList item is converted to String on assignment.
        Dim strHabdle As String
        Dim InFoDel As Boolean
        Dim BACKUPFLG As Boolean

        ' ユーザーマスタ処理（無期限）
        If DData = "Y" Then
            '-------------------------------------------------------------------------------
            '   ユーザーマスタ処理（無期限）
            '-------------------------------------------------------------------------------
            ' 無期限解除、アクセス出来ないユーザーマスタを取得
            WhereStr4 = "CloseMark = TRUE"
            ' End stops the whole application at once. Every helper call below that returns False
            ' ends the run the same way, and no later step runs.
            If RecordCountGet(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", WhereStr4, UserCount, "674") = False Then End
            ' This block runs only when DelUserData equals "Y" exactly, and the comparison is
            ' case-sensitive under the default Option Compare Binary. With no closed users the
            ' count is 0 and the block does nothing.
            If UserCount > 0 Then
                UserRecInx = 0
                For UserInx = 1 To UserCount
                    If RecordGet(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", WhereStr4, UserRecInx, "675") = False Then End
                    ' UserInfoRead copies the fetched row from dr22 into the shared UserInfo
                    ' buffer. The UID filter below is built from that buffer with single quotes
                    ' doubled, so a quote inside a UID stays part of the string literal.
                    UserInfoRead(dr22, UserInfo)
                    '-------------------------------------------------------------------------------
                    '   参照無期限マーク立っているデータをクリアーする
                    '-------------------------------------------------------------------------------
                    ' 存在するかチェック
                    WhereStr = "UID = '" & Replace(UserInfo.UID, "'", "''") & "'"
                    ' Postings with DelMark set are left untouched.
                    WhereStr = WhereStr & " AND InfiniteRead = TRUE AND DelMark = FALSE"
                    ' A user with no postings still marked InfiniteRead gets a count of 0 and is
                    ' passed over.
                    If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, DataCount, "676") = False Then End
                    If DataCount > 0 Then
                        ' DataRecInx goes back to 0 on each pass because the update sets
                        ' InfiniteRead to FALSE, which takes the row out of this filter, so the
                        ' next row 0 is the next posting still marked. Example: with 3 matches,
                        ' pass 1 resets the first and leaves 2 matches, and pass 3 resets the
                        ' last.
                        For DataInx = 1 To DataCount
                            ' データを取得
                            DataRecInx = 0
                            If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, DataRecInx, "677") = False Then End
                            ' DataInfoRead loads the row from dr3 into the shared DataInfo buffer,
                            ' so the DataNo and SRead used below belong to the posting just
                            ' fetched.
                            DataInfoRead(dr3, DataInfo)
                            ' データ修正
                            DataInfo.InfiniteRead = False
                            ' The start day counts as day 1, so ERead becomes the last day of a
                            ' TimeLimit-day window. For example, SRead 1 April with TimeLimit 30
                            ' gives 30 April.
                            DataInfo.ERead = DataInfo.SRead.AddDays(ControlInfo.TimeLimit - 1)
                            ' 更新処理
                            WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                            ' .Date drops the time of day, so only the calendar day of ERead is
                            ' written.
                            WhereStr2 = "InfiniteRead = FALSE, ERead = '" & Format(DataInfo.ERead.Date) & "'"
                            ' The update is keyed by DataNo only and writes the same two values
                            ' that were set on the DataInfo buffer above. A False result ends the
                            ' program with some postings already reset.
                            If RecordUpdate(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr1, WhereStr2, "", "678") = False Then End
                        Next
                    End If
                Next
            End If
        End If
        '-------------------------------------------------------------------------------
        '   掲載期間終了データの削除
        '-------------------------------------------------------------------------------
        ' 掲載期間終了データを取得

        WhereStr = ""
        ' WhereStr is emptied first and handed to CleanUpWhere1; the count and every fetch of this
        ' pass use whatever filter text is left in WhereStr after that call.
        CleanUpWhere1(WhereStr)

        ' DataCount is fixed here before any deletion, so rows that start to match while the loop
        ' runs are left for a later run.
        If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, DataCount, "478") = False Then End
        If DataCount > 0 Then
            ' DataRecInx goes back to 0 on every pass because the row fetched at that index is
            ' deleted before the next pass, so index 0 always reaches the next remaining match.
            ' DataCount is read once, so the loop runs exactly that many times.
            For DataInx = 1 To DataCount
                '2014/12/24 ADD--START
                DataRecInx = 0
                '2014/12/24 ADD--END

                If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, DataRecInx, "479") = False Then End
                ' データ読み込み
                DataInfoRead(dr3, DataInfo)
                ' ===添付ファイル処理実行================================================================================================================
                ' SAttachFileレコードを取得
                WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                ' Attachment rows are counted per posting. When there are none, no folder is
                ' touched here, and a leftover SAttachSave folder is caught only by the folder
                ' sweep at the end.
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr1, AttachCount, "480") = False Then End
                If AttachCount > 0 Then
                    ' SAttachFileレコードの件数分LOOP
                    For AttachInx = 1 To AttachCount
                        ' The index is 0 again on each pass because the row fetched here is
                        ' deleted by its AttachNo at the end of the pass, so row 0 is the next one
                        ' left.
                        RecInx = 0
                        ' SAttachFileレコードを取得
                        If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr1, RecInx, "481") = False Then End
                        ' レコードを読み込む
                        AttachFileRead(dr3, SAttachFile)
                        ' フォルダの削除
                        If AttachInx = 1 Then
                            ' All attachment rows of one posting share the folder named by its
                            ' DataNo, so the folder is removed only on the first pass.
                            DeleteDirectory(DBPath & "\SAttachSave\" & SAttachFile.DataNo.ToString)
                        End If
                        ' SAttachFileレコードを削除
                        WhereStr2 = "AttachNo = " & Format(SAttachFile.AttachNo)
                        ' The DeleteDirectory calls here have no Try around them, so an exception
                        ' while removing the folder leaves CleanUpA before this row delete runs.
                        If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr2, "482") = False Then End
                    Next
                End If
                ' RAttachFileレコードを取得
                WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                ' RAttachFile follows the same pattern as SAttachFile: count the rows, fetch at
                ' index 0, remove the RAttachSave folder on the first pass, then delete each row
                ' by AttachNo.
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr1, AttachCount, "483") = False Then End
                If AttachCount > 0 Then
                    ' RAttachFileレコードの件数分LOOP
                    For AttachInx = 1 To AttachCount
                        RecInx = 0
                        ' RAttachFileレコードを取得
                        If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr1, RecInx, "484") = False Then End
                        ' レコードを読み込む
                        AttachFileRead(dr3, RAttachFile)
                        ' フォルダの削除
                        If AttachInx = 1 Then
                            DeleteDirectory(DBPath & "\RAttachSave\" & RAttachFile.DataNo.ToString)
                        End If
                        ' RAttachFileレコードを削除
                        WhereStr2 = "AttachNo = " & Format(RAttachFile.AttachNo)
                        If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr2, "485") = False Then End
                    Next
                End If
                ' ===応答ファイル処理実行================================================================================================================
                ' Addresseeレコードを取得（応答管理データ）
                WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                ' Addressee rows are removed one by one by AddrNo, refetching index 0 each time
                ' because the previous row is already gone.
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr1, AddresseeCount, "486") = False Then End
                If AddresseeCount > 0 Then
                    ' Addresseeレコードの件数分LOOP
                    For AddresseeInx = 1 To AddresseeCount
                        RecInx = 0
                        ' Addresseeレコードを取得
                        If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr1, RecInx, "487") = False Then End
                        ' レコードを読み込む
                        AddresseeInfoRead(dr4, AddresseeInfo)
                        ' Addresseeレコードを削除
                        WhereStr2 = "AddrNo = " & Format(AddresseeInfo.AddrNo)
                        ' The addressee and response tables are reached through VelvoMex4, so
                        ' these calls use cn4, cmd4 and dr4, while the posting tables use cn3,
                        ' cmd3 and dr3.
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr2, "488") = False Then End
                    Next
                End If
                ' ResponseInfoレコードを取得
                WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                ' Responses are removed child first: each response's ResponseAttachFile rows and
                ' folder go before the ResponseInfo row itself, and all of them go before the
                ' parent DataInfo row.
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr1, ResponseCount, "489") = False Then End
                If ResponseCount > 0 Then
                    ' ResponseInfoレコードの件数分LOOP
                    For ResponseInx = 1 To ResponseCount
                        ' The index is 0 on each pass because the ResponseInfo row read here is
                        ' deleted at the end of the same pass.
                        RecInx = 0
                        ' ResponseInfoレコードを取得
                        If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr1, RecInx, "490") = False Then End
                        ' レコードを読み込む
                        ResponseInfoRead(dr4, ResponseInfo)
                        ' ResponseAttachFileレコードを検索（暗号化あり）
                        WhereStr2 = "ResponseNo = " & Format(ResponseInfo.ResponseNo)
                        ' WhereStr2 holds the ResponseNo condition and is used twice: to count
                        ' this response's attachment rows and, after the inner loop, to delete the
                        ' ResponseInfo row.
                        If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr2, ResAttachCount, "491") = False Then End
                        If ResAttachCount > 0 Then
                            For ResAttachInx = 1 To ResAttachCount
                                ' ResInx returns to 0 for the same reason: each ResponseAttachFile
                                ' row is deleted by its ResponseAttachNo before the next fetch.
                                ResInx = 0
                                If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr2, ResInx, "492") = False Then End
                                ' ResponseAttachFileレコード読み込み
                                ResponseAttachFileRead(dr4, ResponseAttachFile)
                                ' フォルダの削除
                                If ResAttachInx = 1 Then
                                    ' Response attachment folders are named by ResponseNo, not
                                    ' DataNo, and each is removed once per response.
                                    DeleteDirectory(DBPath & "\ResAttachFile\" & ResponseAttachFile.ResponseNo.ToString)
                                End If
                                ' ResponseAttachFileレコード削除
                                WhereStr3 = "ResponseAttachNo = " & Format(ResponseAttachFile.ResponseAttachNo)
                                ' Each response attachment row is deleted on its own key, so rows
                                ' that belong to other responses stay until their own pass.
                                If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr3, "493") = False Then End
                            Next
                        End If
                        ' ResponseInfoレコード削除
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr2, "494") = False Then End
                    Next
                End If
                ' DataInfoレコードを削除
                WhereStr3 = "DataNo = " & Format(DataInfo.DataNo)
                ' DataInfo is deleted last, after its attachments, addressees and responses, so no
                ' child row is left pointing at a removed DataNo. The log below still reads
                ' DataInfo from the copy loaded before the delete.
                If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr3, "495") = False Then End
                ' ログ出力------------------------------------------------------------------------------------------------------------------------------------------------------------------
                Call LogWkClear(LogFile)
                ' LogFile is one shared buffer reused for every entry, and the fields not set
                ' here, LogData5 to LogData10, keep whatever LogWkClear leaves in them. LogDate is
                ' taken after the deletes, so it records when the posting was removed.
                LogFile.LogDate = Now
                ' 5100 marks a posting removed by either expiry pass; the closed-user branch
                ' writes 5105 and a removed user writes 5110.
                LogFile.LogCode = "5100"
                LogFile.UID = OPID
                LogFile.Name = OPName
                LogFile.LogData1 = DataInfo.DataNo.ToString  'データ№
                LogFile.LogData2 = DataInfo.Subject          '件名
                ' Format with no style string renders the dates in the machine's general date
                ' format, so the stored text depends on regional settings.
                LogFile.LogData3 = Format(DataInfo.SRead)    '掲載開始
                LogFile.LogData4 = Format(DataInfo.ERead)    '掲載終了
                ' Runs under the operator ID compared here are written through LogSelectWrite with
                ' selector 18; every other operator ID uses LogWrite.
                If OPID <> "00000000" Then
                    Call LogWrite(LogFile)
                Else
                    Call LogSelectWrite(18, LogFile) ' ReminderId
                End If
                ' ログ出力------------------------------------------------------------------------------------------------------------------------------------------------------------------

            Next
        End If
        '-------------------------------------------------------------------------------
        '   既読期間終了データの削除
        '-------------------------------------------------------------------------------
        ' 既読期間終了データを取得

        WhereStr = ""
        ' The same removal steps run for a second selection. Postings already deleted by the first
        ' pass no longer exist, so they are not counted again.
        CleanUpWhere2(WhereStr)

        ' The second pass runs the same removal as the first but with its own set of code strings,
        ' so any change to the first pass must be copied here to keep the two passes in step.
        If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, DataCount, "496") = False Then End
        If DataCount > 0 Then
            For DataInx = 1 To DataCount
                '2014/12/24 ADD--START
                DataRecInx = 0
                '2014/12/24 ADD--END
                If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, DataRecInx, "497") = False Then End
                ' データ読み込み
                DataInfoRead(dr3, DataInfo)
                ' ===添付ファイル処理実行================================================================================================================
                ' SAttachFileレコードを取得
                WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr1, AttachCount, "498") = False Then End
                If AttachCount > 0 Then
                    ' SAttachFileレコードの件数分LOOP
                    For AttachInx = 1 To AttachCount
                        RecInx = 0
                        ' SAttachFileレコードを取得
                        If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr1, RecInx, "499") = False Then End
                        ' レコードを読み込む
                        AttachFileRead(dr3, SAttachFile)
                        ' フォルダの削除
                        If AttachInx = 1 Then
                            DeleteDirectory(DBPath & "\SAttachSave\" & SAttachFile.DataNo.ToString)
                        End If
                        ' SAttachFileレコードを削除
                        WhereStr2 = "AttachNo = " & Format(SAttachFile.AttachNo)
                        If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr2, "500") = False Then End
                    Next
                End If
                ' RAttachFileレコードを取得
                WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr1, AttachCount, "501") = False Then End
                If AttachCount > 0 Then
                    ' RAttachFileレコードの件数分LOOP
                    For AttachInx = 1 To AttachCount
                        RecInx = 0
                        ' RAttachFileレコードを取得
                        If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr1, RecInx, "502") = False Then End
                        ' レコードを読み込む
                        AttachFileRead(dr3, RAttachFile)
                        ' フォルダの削除
                        If AttachInx = 1 Then
                            DeleteDirectory(DBPath & "\RAttachSave\" & RAttachFile.DataNo.ToString)
                        End If
                        ' RAttachFileレコードを削除
                        WhereStr2 = "AttachNo = " & Format(RAttachFile.AttachNo)
                        If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr2, "503") = False Then End
                    Next
                End If
                ' ===応答ファイル処理実行================================================================================================================
                ' Addresseeレコードを取得（応答管理データ）
                WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr1, AddresseeCount, "504") = False Then End
                If AddresseeCount > 0 Then
                    ' Addresseeレコードの件数分LOOP
                    For AddresseeInx = 1 To AddresseeCount
                        RecInx = 0
                        ' Addresseeレコードを取得
                        If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr1, RecInx, "505") = False Then End
                        ' レコードを読み込む
                        AddresseeInfoRead(dr4, AddresseeInfo)
                        ' Addresseeレコードを削除
                        WhereStr2 = "AddrNo = " & Format(AddresseeInfo.AddrNo)
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr2, "506") = False Then End
                    Next
                End If
                ' ResponseInfoレコードを取得
                WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr1, ResponseCount, "507") = False Then End
                If ResponseCount > 0 Then
                    ' This reset is overwritten at the start of every pass below, where RecInx is
                    ' set to 0 again before each fetch.
                    RecInx = 0
                    ' ResponseInfoレコードの件数分LOOP
                    For ResponseInx = 1 To ResponseCount
                        RecInx = 0
                        ' ResponseInfoレコードを取得
                        If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr1, RecInx, "508") = False Then End
                        ' レコードを読み込む
                        ResponseInfoRead(dr4, ResponseInfo)
                        ' ResponseAttachFileレコードを検索（暗号化あり）
                        WhereStr2 = "ResponseNo = " & Format(ResponseInfo.ResponseNo)
                        If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr2, ResAttachCount, "509") = False Then End
                        If ResAttachCount > 0 Then
                            For ResAttachInx = 1 To ResAttachCount
                                ResInx = 0
                                If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr2, ResInx, "510") = False Then End
                                ' ResponseAttachFileレコード読み込み
                                ResponseAttachFileRead(dr4, ResponseAttachFile)
                                ' フォルダの削除
                                If ResAttachInx = 1 Then
                                    DeleteDirectory(DBPath & "\ResAttachFile\" & ResponseAttachFile.ResponseNo.ToString)
                                End If
                                ' ResponseAttachFileレコード削除
                                WhereStr3 = "ResponseAttachNo = " & Format(ResponseAttachFile.ResponseAttachNo)
                                If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr3, "511") = False Then End
                            Next
                        End If
                        ' ResponseInfoレコード削除
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr2, "512") = False Then End
                    Next
                End If
                ' DataInfoレコードを削除
                WhereStr3 = "DataNo = " & Format(DataInfo.DataNo)
                If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr3, "513") = False Then End
                ' ログ出力------------------------------------------------------------------------------------------------------------------------------------------------------------------
                Call LogWkClear(LogFile)
                LogFile.LogDate = Now
                LogFile.LogCode = "5100"
                LogFile.UID = OPID
                LogFile.Name = OPName
                LogFile.LogData1 = DataInfo.DataNo.ToString  'データ№
                LogFile.LogData2 = DataInfo.Subject          '件名
                LogFile.LogData3 = Format(DataInfo.SRead)    '掲載開始
                LogFile.LogData4 = Format(DataInfo.ERead)    '掲載終了
                If OPID <> "00000000" Then
                    Call LogWrite(LogFile)
                Else
                    Call LogSelectWrite(18, LogFile) ' ReminderId
                End If
                ' ログ出力------------------------------------------------------------------------------------------------------------------------------------------------------------------
            Next
        End If
        '200812.30 CHG Class--->Module(1) START PG自身がClassである必要が無く、エラーが発生するため修正
        BACKUPFLG = False
        '2015/06/01 ADD--START
        DelUserCount = 0
        '2015/06/01 ADD--END
        '200812.30 CHG Class--->Module(1) E N D
        '-------------------------------------------------------------------------------
        '   無効ユーザーデータクリーン
        '-------------------------------------------------------------------------------
        ' 無効ユーザーマスタを取得
        WhereStr4 = "CloseMark = TRUE"
        ' This runs after both expiry passes, so a closed user whose only postings have just
        ' expired has no DataInfo row left and can be removed in this same run.
        If RecordCountGet(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", WhereStr4, UserCount, "514") = False Then End
        ' UserKeepCount is a local Integer, so it starts at 0, and it is raised only for users who
        ' are kept.
        If UserCount > 0 Then
            ' Each pass fetches at index UserKeepCount, the number of users kept so far. Kept
            ' users still match CloseMark = TRUE and deleted ones drop out. With closed users A, B
            ' and C in a stable order where A is kept, pass 2 uses index 1 to reach B; if B is
            ' deleted, pass 3 still uses index 1 and reaches C.
            For UserInx = 1 To UserCount
                '2014/12/24 ADD--START
                UserRecInx = UserKeepCount
                '2014/12/24 ADD--END

                If RecordGet(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", WhereStr4, UserRecInx, "515") = False Then End
                ' UserInfoレコードを読み込む
                UserInfoRead(dr22, UserInfo)
                ' A closed user is removed only while InFoDel stays True. Any DataInfo,
                ' AddresseeInfo or ResponseInfo row carrying the UID sets it to False and keeps
                ' the user, since BACKUPFLG is set to False above and never changed.
                InFoDel = True
                ' ===内部処理の件数チェック==============================================================================================================
                ' DataInfoレコードを取得（ユーザーＩＤで）
                WhereStr = "UID = '" & Replace(UserInfo.UID, "'", "''") & "'"
                '-------------------------------------------------------------------------------
                '   DataInfoがない場合、AddresseeInfoを探す
                '-------------------------------------------------------------------------------
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, DataCount, "516") = False Then End
                ' Every DataInfo row of the user counts here, including rows with DelMark set and
                ' postings that have not yet expired.
                If DataCount > 0 Then
                    InFoDel = False
                    If BACKUPFLG = True Then
                        ' This branch repeats the full posting removal of the expiry passes for
                        ' every posting the user owns, and logs each one with code 5105 instead of
                        ' 5100.
                        For DataInx = 1 To DataCount
                            DataRecInx = 0
                            ' DataInfoレコードを取得
                            If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, DataRecInx, "517") = False Then End
                            ' DataInfoレコードを読み込む
                            DataInfoRead(dr3, DataInfo)
                            ' ===添付ファイル処理実行================================================================================================================
                            ' SAttachFileレコードを取得
                            WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                            If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr1, AttachCount, "518") = False Then End
                            If AttachCount > 0 Then
                                ' SAttachFileレコードの件数分LOOP
                                For AttachInx = 1 To AttachCount
                                    RecInx = 0
                                    ' SAttachFileレコードを取得
                                    If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr1, RecInx, "519") = False Then End
                                    ' レコードを読み込む
                                    AttachFileRead(dr3, SAttachFile)
                                    ' フォルダの削除
                                    If AttachInx = 1 Then
                                        DeleteDirectory(DBPath & "\SAttachSave\" & SAttachFile.DataNo.ToString)
                                    End If
                                    ' SAttachFileレコードを削除
                                    WhereStr2 = "AttachNo = " & Format(SAttachFile.AttachNo)
                                    If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr2, "520") = False Then End
                                Next
                            End If
                            ' RAttachFileレコードを取得
                            WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                            If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr1, AttachCount, "521") = False Then End
                            If AttachCount > 0 Then
                                ' RAttachFileレコードの件数分LOOP
                                For AttachInx = 1 To AttachCount
                                    RecInx = 0
                                    ' RAttachFileレコードを取得
                                    If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr1, RecInx, "522") = False Then End
                                    ' レコードを読み込む
                                    AttachFileRead(dr3, RAttachFile)
                                    ' フォルダの削除
                                    If AttachInx = 1 Then
                                        DeleteDirectory(DBPath & "\RAttachSave\" & RAttachFile.DataNo.ToString)
                                    End If
                                    ' RAttachFileレコードを削除
                                    WhereStr2 = "AttachNo = " & Format(RAttachFile.AttachNo)
                                    If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr2, "523") = False Then End
                                Next
                            End If
                            ' ===応答ファイル処理実行================================================================================================================
                            ' Addresseeレコードを取得（応答管理データ）
                            WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                            If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr1, AddresseeCount, "524") = False Then End
                            If AddresseeCount > 0 Then
                                ' Addresseeレコードの件数分LOOP
                                For AddresseeInx = 1 To AddresseeCount
                                    RecInx = 0
                                    ' Addresseeレコードを取得
                                    If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr1, RecInx, "525") = False Then End
                                    ' レコードを読み込む
                                    Call AddresseeInfoRead(dr4, AddresseeInfo)
                                    ' Addresseeレコードを削除
                                    WhereStr2 = "AddrNo = " & Format(AddresseeInfo.AddrNo)
                                    If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr2, "526") = False Then End
                                Next
                            End If
                            ' ResponseInfoレコードを取得
                            WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)
                            If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr1, ResponseCount, "527") = False Then End
                            If ResponseCount > 0 Then
                                ' ResponseInfoレコードの件数分LOOP
                                For ResponseInx = 1 To ResponseCount
                                    RecInx = 0
                                    'ResponseInfoレコードを取得
                                    If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr1, RecInx, "528") = False Then End
                                    ' レコードを読み込む
                                    Call ResponseInfoRead(dr4, ResponseInfo)
                                    ' ResponseAttachFileレコードを検索（暗号化あり）
                                    WhereStr2 = "ResponseNo = " & Format(ResponseInfo.ResponseNo)
                                    If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr2, ResAttachCount, "529") = False Then End
                                    If ResAttachCount > 0 Then
                                        For ResAttachInx = 1 To ResAttachCount
                                            ResInx = 0
                                            If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr2, ResInx, "530") = False Then End
                                            ' ResponseAttachFileレコード読み込み
                                            Call ResponseAttachFileRead(dr4, ResponseAttachFile)
                                            ' フォルダの削除
                                            If ResAttachInx = 1 Then
                                                DeleteDirectory(DBPath & "\ResAttachFile\" & ResponseAttachFile.ResponseNo.ToString)
                                            End If
                                            ' ResponseAttachFileレコード削除
                                            WhereStr3 = "ResponseAttachNo = " & Format(ResponseAttachFile.ResponseAttachNo)
                                            If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr3, "531") = False Then End
                                        Next
                                    End If
                                    ' ResponseInfoレコード削除
                                    If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr2, "532") = False Then End
                                Next
                            End If
                            ' DataInfoレコードを削除
                            WhereStr3 = "DataNo = " & Format(DataInfo.DataNo)
                            If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr3, "533") = False Then End
                            ' ログ出力------------------------------------------------------------------------------------------------------------------------------------------------------------------
                            Call LogWkClear(LogFile)
                            LogFile.LogDate = Now
                            LogFile.LogCode = "5105"
                            LogFile.UID = OPID
                            LogFile.Name = OPName
                            LogFile.LogData1 = DataInfo.DataNo.ToString  'データ№
                            LogFile.LogData2 = DataInfo.Subject          '件名
                            LogFile.LogData3 = Format(DataInfo.SRead)    '掲載開始
                            LogFile.LogData4 = Format(DataInfo.ERead)    '掲載終了
                            If OPID <> "00000000" Then
                                Call LogWrite(LogFile)
                            Else
                                Call LogSelectWrite(18, LogFile) ' ReminderId
                            End If

                            ' =======================================================================================================================================================================
                        Next
                    End If
                End If
                ' AddresseeInfoレコードを取得
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr, DataCount, "534") = False Then End
                ' The count above used the UID filter still held in WhereStr, so a single
                ' AddresseeInfo row with this UID is enough to keep the user; DataCount is reused
                ' here as the counter.
                If DataCount > 0 Then
                    InFoDel = False
                    If BACKUPFLG = True Then
                        DataRecInx = 0
                        ' AddresseeInfoレコードを削除
                        If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr, "535") = False Then End
                    End If
                End If
                ' ResponseInfoレコードを取得
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr, DataCount, "536") = False Then End
                ' A ResponseInfo row with this UID keeps the user in the same way.
                If DataCount > 0 Then
                    InFoDel = False
                    If BACKUPFLG = True Then
                        ' ResponseInfoレコードの件数分LOOP
                        For DataInx = 1 To DataCount
                            DataRecInx = 0
                            ' ResponseInfoレコードを取得
                            If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr, DataRecInx, "537") = False Then End
                            ' レコードを読み込む
                            Call ResponseInfoRead(dr4, ResponseInfo)
                            ' ResponseAttachFileレコードを検索（暗号化あり）
                            WhereStr2 = "ResponseNo = " & Format(ResponseInfo.ResponseNo)
                            If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr2, ResAttachCount, "538") = False Then End
                            If ResAttachCount > 0 Then
                                For ResAttachInx = 1 To ResAttachCount
                                    ResInx = 0
                                    If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr2, ResInx, "539") = False Then End
                                    ' ResponseAttachFileレコード読み込み
                                    Call ResponseAttachFileRead(dr4, ResponseAttachFile)
                                    ' フォルダの削除
                                    If ResAttachInx = 1 Then
                                        DeleteDirectory(DBPath & "\ResAttachFile\" & ResponseAttachFile.ResponseNo.ToString)
                                    End If
                                    ' ResponseAttachFileレコード削除
                                    WhereStr3 = "ResponseAttachNo = " & Format(ResponseAttachFile.ResponseAttachNo)
                                    If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr3, "540") = False Then End
                                Next
                            End If
                            ' ResponseInfoレコード削除
                            If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr2, "541") = False Then End
                        Next
                    End If
                End If
                ' With BACKUPFLG True, the user's rows are removed above, so InFoDel is set back
                ' to True and the user row is deleted whatever the counts were.
                If BACKUPFLG = True Then
                    InFoDel = True
                End If
                ' ===件数がない場合================================================================================================================
                If InFoDel = True Then
                    ' WhereStr still holds the UID filter, so every UserInfo row with that UID is
                    ' deleted.
                    If RecordDelete(cn22, cmd22, dr22, "VelvoMex2", "UserInfo", WhereStr, "542") = False Then End
                    '2015/06/01 ADD--START
                    DelUserCount = DelUserCount + 1
                    If DelUserCount = 1 Then
                        ' The first deletion of a run uses a plain ReDim, which drops names left
                        ' from an earlier run; later deletions use ReDim Preserve. ReDim (n) gives
                        ' indexes 0 to n, and entries are stored from index 1, so index 0 stays
                        ' empty.
                        ReDim DelUserID(DelUserCount)
                        ReDim DelUserName(DelUserCount)
                    Else
                        ReDim Preserve DelUserID(DelUserCount)
                        ReDim Preserve DelUserName(DelUserCount)
                    End If
                    ' DelUserCount was set to 0 before this loop, so after the run DelUserID and
                    ' DelUserName from index 1 to DelUserCount hold the users removed in this run,
                    ' in deletion order.
                    DelUserID(DelUserCount) = UserInfo.UID
                    DelUserName(DelUserCount) = UserInfo.Name
                    Call LogWkClear(LogFile)
                    LogFile.LogDate = Now
                    ' 5110 marks a removed user. Under the compared operator ID the entry goes
                    ' through LogSelectWrite with selector 19, not the 18 used for postings.
                    LogFile.LogCode = "5110"
                    LogFile.UID = OPID
                    LogFile.Name = OPName
                    ' The log entry takes the ID and name from the array slots just filled rather
                    ' than from UserInfo, so the log and the arrays hold the same values.
                    LogFile.LogData1 = DelUserID(DelUserCount)
                    LogFile.LogData2 = DelUserName(DelUserCount)
                    If OPID <> "00000000" Then
                        Call LogWrite(LogFile)
                    Else
                        Call LogSelectWrite(19, LogFile) ' ReminderId
                    End If
                    '2015/06/01 ADD--END
                Else
                    ' A kept user still matches CloseMark = TRUE, so raising the count moves the
                    ' next fetch index past it.
                    UserKeepCount = UserKeepCount + 1
                End If
            Next
        End If
        '-------------------------------------------------------------------------------
        '   パスワード変更依頼者データをクリアー
        '-------------------------------------------------------------------------------
        ' その他のフォルダー(SAttachSave)
        i = New System.Collections.ArrayList
        i.Clear()
        ' GetSubfolders throws if SAttachSave itself does not exist, and nothing here catches it.
        GetSubfolders(DBPath & "\SAttachSave", i)
        ' This first sweep removes SAttachSave folders whose names have the form tested below,
        ' whatever the database holds; folders named only by a number are left to the orphan check
        ' further down.
        If i.Count > 0 Then
            ' フォルダー名が8文字の通し番号であること
            Dim DeleChk As String
            ' フォルダー名を半角文字数計算
            Dim startSubString As Integer = (DBPath & "\SAttachSave").Length + 2
            ' startSubString is the 1-based position where the folder name starts in a full path:
            ' the base length, plus one for the backslash, plus one. Example: for a base path 17
            ' characters long, names start at position 19.
            For Each strHabdle In i
                ' フォルダ名整合性チェック
                DeleChk = CStr(strHabdle)
                ' The path must run past position startSubString + 14, so the folder-name part
                ' must be at least 16 characters long.
                If DeleChk.Length > startSubString + 14 Then
                    ' IsNumeric accepts any text that Visual Basic can convert to a number, so the
                    ' first 14 characters pass this test without all being digits.
                    If IsNumeric(Mid(DeleChk, startSubString, 14)) Then
                        ' The 15th character of that name must be an underscore.
                        If Mid(DeleChk, startSubString + 14, 1) = "_" Then
                            ' ファイルの読み込み/書き込みアクセス権をなしにした後、削除
                            If System.IO.Directory.Exists(DeleChk) = True Then
                                ' The folder may already be gone if a parent earlier in the list
                                ' was deleted. The Exists check skips it, and any exception from
                                ' DeleteDirectory is swallowed so that one folder that cannot be
                                ' removed does not stop the scan.
                                Try
                                    DeleteDirectory(DeleChk)
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If
                End If
            Next
        End If
        '2016/02/01 ADD--START ファイル添付処理見直し
        ' その他のフォルダー(RAttachSave)
        i.Clear()
        ' RAttachSave gets the same name test and removal as SAttachSave; only the base path
        ' changes.
        GetSubfolders(DBPath & "\RAttachSave", i)
        If i.Count > 0 Then
            ' フォルダー名が8文字の通し番号であること
            Dim DeleChk As String
            ' フォルダー名を半角文字数計算
            Dim startSubString As Integer = (DBPath & "\RAttachSave").Length + 2
            For Each strHabdle In i
                ' フォルダ名整合性チェック
                DeleChk = CStr(strHabdle)
                If DeleChk.Length > startSubString + 14 Then
                    If IsNumeric(Mid(DeleChk, startSubString, 14)) Then
                        If Mid(DeleChk, startSubString + 14, 1) = "_" Then
                            ' ファイルの読み込み/書き込みアクセス権をなしにした後、削除
                            If System.IO.Directory.Exists(DeleChk) = True Then
                                Try
                                    DeleteDirectory(DeleChk)
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If
                End If
            Next
        End If
        '2016/02/01 ADD--END
        '2014/12/24,2015/06/01 CHG--START
        ' パスワード変更依頼者データ(ResAttachFile)
        i.Clear()
        ' ResAttachFile gets the same name test and removal once more.
        GetSubfolders(DBPath & "\ResAttachFile", i)
        If i.Count > 0 Then
            '2014/12/24,2015/06/01 CHG--END
            ' フォルダー名が8文字の通し番号であること
            Dim DeleChk As String
            ' フォルダー名を半角文字数計算
            Dim startSubString As Integer = (DBPath & "\ResAttachFile").Length + 2
            For Each strHabdle In i
                ' フォルダ名整合性チェック
                DeleChk = CStr(strHabdle)
                If DeleChk.Length > startSubString + 14 Then
                    If IsNumeric(Mid(DeleChk, startSubString, 14)) Then
                        If Mid(DeleChk, startSubString + 14, 1) = "_" Then
                            ' ファイルの読み込み/書き込みアクセス権をなしにした後、削除
                            If System.IO.Directory.Exists(DeleChk) = True Then
                                Try
                                    DeleteDirectory(DeleChk)
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If
                End If
            Next
        End If
        '-------------------------------------------------------------------------------
        '   フォルダの整理処理
        '-------------------------------------------------------------------------------
        ' -----（１）その他のフォルダー------------------------------------------------
        ' サブフォルダのリスト作成
        i.Clear()
        GetSubfolders(DBPath & "\SAttachSave", i)
        ' GetSubfolders also returns nested folders, each parent ahead of its children. Once a
        ' parent is deleted, its later child entries no longer exist, and the empty Catch swallows
        ' the resulting exception.
        For Each normalDir In i
            ' A variable declared inside a loop keeps its value between passes in Visual Basic,
            ' which is why DataFlg is set to False explicitly at the top of every pass.
            Dim DForder As String
            Dim DataFlg As Boolean
            '-------------------------------------------------------------------------------
            '   存在しないデータ№だったら、フォルダー毎削除
            '-------------------------------------------------------------------------------
            DataFlg = False
            ' Mid from the base length plus 2 leaves the part of the path below the base. For a
            ' nested entry such as 123\sub that text is not numeric, so such subfolders are
            ' removed even under a DataNo folder that is kept.
            DForder = Mid(normalDir, (DBPath & "\SAttachSave").Length + 2)
            ' A folder is kept only when its name is numeric and at least one SAttachFile row has
            ' that DataNo. A posting that still has a DataInfo row but no attachment rows loses
            ' its folder.
            If IsNumeric(DForder) = True Then
                ' DForder has passed IsNumeric, so it is placed into the SQL text without quotes.
                WhereStr = "DataNo = " & DForder
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr, DataCount, "648") = False Then End
                ' One matching attachment row is enough to keep the folder.
                If DataCount > 0 Then DataFlg = True
            End If
            If DataFlg = False Then
                ' Exceptions are swallowed so that one folder that cannot be removed does not stop
                ' the sweep; that folder stays on disk and matches again on the next run.
                Try
                    ' サブフォルダーすべてのファイルの読み込み/書き込みアクセス権をなしにした後、削除
                    DeleteDirectory(normalDir)
                Catch ex As Exception
                End Try
            End If
        Next
        ' -----（２）添付ファイル以外のフォルダー（RAttachSave）----------------------
        i.Clear()
        ' The same orphan check runs for RAttachSave, counting RAttachFile rows through cn3.
        GetSubfolders(DBPath & "\RAttachSave", i)
        For Each normalDir In i
            Dim DForder As String
            Dim DataFlg As Boolean
            '-------------------------------------------------------------------------------
            '   存在しないデータ№だったら、フォルダー毎削除
            '-------------------------------------------------------------------------------
            DataFlg = False
            DForder = Mid(normalDir, (DBPath & "\RAttachSave").Length + 2)
            ' The same rule applies here, checked against RAttachFile rows.
            If IsNumeric(DForder) = True Then
                WhereStr = "DataNo = " & DForder
                If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr, DataCount, "649") = False Then End
                If DataCount > 0 Then DataFlg = True
            End If
            If DataFlg = False Then
                Try
                    ' サブフォルダーすべてのファイルの読み込み/書き込みアクセス権をなしにした後、削除
                    DeleteDirectory(normalDir)
                Catch ex As Exception
                End Try
            End If
        Next
        ' -----（３）添付ファイル以外のフォルダー（ResAttachFile）--------------------
        i.Clear()
        '2014/12/24 CHG--START
        GetSubfolders(DBPath & "\ResAttachFile", i)
        '2014/12/24 CHG--END
        For Each normalDir In i
            Dim DForder As String
            Dim DataFlg As Boolean
            '-------------------------------------------------------------------------------
            '   存在しないデータ№だったら、フォルダー毎削除
            '-------------------------------------------------------------------------------
            DataFlg = False
            DForder = Mid(normalDir, (DBPath & "\ResAttachFile").Length + 2)
            If IsNumeric(DForder) = True Then
                ' Response attachment folders are matched on ResponseNo in ResponseAttachFile, not
                ' on DataNo.
                WhereStr = "ResponseNo = " & DForder
                ' Here the count goes to VelvoMex4 through cn4, where ResponseAttachFile is kept.
                If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", WhereStr, DataCount, "650") = False Then End
                If DataCount > 0 Then DataFlg = True
            End If
            If DataFlg = False Then
                Try
                    ' サブフォルダーすべてのファイルの読み込み/書き込みアクセス権をなしにした後、削除
                    DeleteDirectory(normalDir)
                Catch ex As Exception
                End Try
            End If
        Next
        '-------------------------------------------------------------------------------
        '   ログデータのクリア
        '-------------------------------------------------------------------------------
        Dim FromDate As Date
        Dim ToDate As Date
        ' Both ends of the range are counted back from now. With LogTimeLimit 90, the range handed
        ' to LogClear runs from 5000 days ago (about 13.7 years) to 90 days ago.
        ToDate = Now.AddDays(-ControlInfo.LogTimeLimit)
        FromDate = Now.AddDays(-5000)
        ' Log clearing runs last, after every log entry this run writes. While LogTimeLimit is
        ' positive, those new entries are newer than ToDate and stay outside the range passed
        ' here.
        Call LogClear(False, FromDate, ToDate, 0, "", LogArray, LogArrayCount)
    End Sub

    ''' <summary>
    ''' Read-only flags are cleared first because DirectoryInfo.Delete(True) throws on a read-only
    ''' entry. An exception from either step reaches the caller.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal dir As String)
        ' This is the one place in the module that deletes folders from disk; every folder removal
        ' above calls it.
        Dim di As New DirectoryInfo(dir)
        ' A folder that is already gone leaves nothing to delete.
        If Not di.Exists Then Exit Sub
        'すべてのファイルの読み込み専用属性をオフにする
        RemoveReadonlyAttribute(di)
        '削除する
        di.Delete(True)
    End Sub
    'ディレクトリ内のすべてのファイル・サブディレクトリの
    '読み込み専用属性を解除する
    Private Sub RemoveReadonlyAttribute(ByVal dirInfo As DirectoryInfo)
        'ディレクトリの属性を読み取り専用解除
        If (dirInfo.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            ' Assigning Normal replaces every settable attribute, not only ReadOnly, so flags such
            ' as Hidden or Archive are cleared as well.
            dirInfo.Attributes = FileAttributes.Normal
        End If

        'ディレクトリ内のすべてのファイルの属性を解除
        Dim f As FileInfo
        ' Only files directly in this folder are checked here, and files in subfolders are handled
        ' by the recursive call below. A read-only file is set to Normal, which drops its other
        ' attributes as well.
        For Each f In dirInfo.GetFiles()
            If (f.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                f.Attributes = FileAttributes.Normal
            End If
        Next

        'サブディレクトリの属性を再帰的に解除
        Dim d As DirectoryInfo
        ' The recursion goes as deep as the folder tree.
        For Each d In dirInfo.GetDirectories()
            RemoveReadonlyAttribute(d)
        Next
    End Sub
    ' 指定されたフォルダーのすべてのサブフォルダーのリストを取得。
    Private Sub GetSubfolders(ByVal folderName As String, ByRef subFolders As ArrayList)
        ' Directory.GetDirectories returns full paths, which is why callers cut the base path off
        ' with Mid. The walk is depth first: each folder is added, then all of its descendants,
        ' before its next sibling.
        Dim subFolder As String

        ' folderNameの直下のサブフォルダーをすべて取得
        For Each subFolder In System.IO.Directory.GetDirectories(folderName)
            ' サブフォルダー名を追加。
            subFolders.Add(subFolder)

            ' サブフォルダーのサブフォルダーを再帰的に取得。
            GetSubfolders(subFolder, subFolders)
        Next
    End Sub
    '===ログの書き込み（準備ありバージョン）===================================================================
    Private Sub LogWriteNoOpen(ByVal LogWk As DataArea.LogFile_STR)
        ' Builds the value list for one LogFile row as SQL text, opens VelvoMex5 on cn2, inserts
        ' the row and closes the connection again. Any step that returns False ends the program.
        Dim sqlCols As String
        Dim sqlVals As String
        ' The value list built below must follow this column order exactly, with LogDate first and
        ' LogData10 last.
        sqlCols = "LogDate, LogCode, UID, Name, LogData1, LogData2, LogData3, LogData4, LogData5, LogData6, LogData7, LogData8, LogData9, LogData10"
        ' LogDate goes through Format, so the text written follows the machine's date format.
        sqlVals = "'" & Format(LogWk.LogDate) & "', '" & _
                        Replace(LogWk.LogCode, "'", "''") & "', '" & _
                        Replace(LogWk.UID, "'", "''") & "', '" & _
                        Replace(LogWk.Name, "'", "''") & "', "
        ' An empty LogData field is written as SQL NULL, not as an empty string. Example: with
        ' LogData5 empty, the text gains "NULL, " in that slot, and with LogData5 set to O'Neil it
        ' gains 'O''Neil', followed by a comma and a space.
        If LogWk.LogData1 <> "" Then
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData1, "'", "''") & "', "
        Else
            sqlVals = sqlVals & "NULL, "
        End If
        If LogWk.LogData2 <> "" Then
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData2, "'", "''") & "', "
        Else
            sqlVals = sqlVals & "NULL, "
        End If
        If LogWk.LogData3 <> "" Then
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData3, "'", "''") & "', "
        Else
            sqlVals = sqlVals & "NULL, "
        End If
        If LogWk.LogData4 <> "" Then
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData4, "'", "''") & "', "
        Else
            sqlVals = sqlVals & "NULL, "
        End If
        If LogWk.LogData5 <> "" Then
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData5, "'", "''") & "', "
        Else
            sqlVals = sqlVals & "NULL, "
        End If
        If LogWk.LogData6 <> "" Then
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData6, "'", "''") & "', "
        Else
            sqlVals = sqlVals & "NULL, "
        End If
        If LogWk.LogData7 <> "" Then
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData7, "'", "''") & "', "
        Else
            sqlVals = sqlVals & "NULL, "
        End If
        If LogWk.LogData8 <> "" Then
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData8, "'", "''") & "', "
        Else
            sqlVals = sqlVals & "NULL, "
        End If
        If LogWk.LogData9 <> "" Then
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData9, "'", "''") & "', "
        Else
            sqlVals = sqlVals & "NULL, "
        End If
        If LogWk.LogData10 <> "" Then
            ' The last value has no trailing comma, so the list lines up with the fourteen columns
            ' in sqlCols.
            sqlVals = sqlVals & "'" & Replace(LogWk.LogData10, "'", "''") & "'"
        Else
            sqlVals = sqlVals & "NULL"
        End If

        ' Each call opens and closes its own connection around a single insert, so cn2 is left
        ' closed afterwards, and a failure at any of the three steps ends the program.
        If DBOpen(cn2, "VelvoMex5", "273") = False Then End
        If LogInsert(cn2, "VelvoMex5", "LogFile", sqlCols, sqlVals, "274") = False Then End
        If DBClose(cn2, "275") = False Then End
    End Sub

End Module
