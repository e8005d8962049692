Imports System.Configuration
Imports System.IO

''' <summary>
''' Holds startup (Main and StartCheck), the exclusive lock that lets only one management or timer
''' tool run, the registration count, database initialisation and deletion routines, PrintData
''' paging, and the starting and stopping of other programs by name.
''' </summary>
Module VelvoMexMng

    ' 管理ツール・タイマーオペレーションの排他用（VelvoMex7 を排他で開いている間、他は起動できない）
    Private cn10 As New ADODB.Connection

    ' ログ表示画面（FormPreview）へ渡す表示条件
    Public WRbTermAppoint As Boolean
    ''' <summary>
    ''' Period bounds for the log; FormPreview uses only their Date part, and only when
    ''' WRbTermAppoint is True.
    ''' </summary>
    Public WDDTPFrom As Date
    Public WDDTPTo As Date
    ''' <summary>
    ''' User filter for the log; when WRbSys is also True, FormPreview logs "System" instead of the
    ''' UID.
    ''' </summary>
    Public WRbUID As Boolean
    Public WTextBoxUID As String
    Public WRbSys As Boolean

    <STAThread()> _
    Sub Main()
        ' Reads the appSettings section of the application configuration file; GetValue throws if
        ' a key is missing.
        Dim AS1 As New AppSettingsReader()

        '多重起動チェック
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) <> 0 Then
            End
        End If

        DBPath = AS1.GetValue("DBPath", GetType(System.String)).ToString
        CSVPath = AS1.GetValue("CSVPath", GetType(System.String)).ToString
        CodeLine = AS1.GetValue("CodeLine", GetType(System.String)).ToString

        If StartCheck() = False Then
            End
        End If

        'ログイン
        FormLogin.ShowDialog()
        ' The menu runs only when LoginCheck is True after the login dialog closes; otherwise Main
        ' falls through and releases the lock.
        If LoginCheck Then
            Application.Run(FormMenu)
        End If

        ' Releases the exclusive VelvoMex7 connection that DummyOpen took in StartCheck.
        DummyClose()
    End Sub

    '*******************************************************************************
    '*  起動時チェック：初期化済みか、他で使用中でないか、登録情報と評価使用量
    '*  Return  : 続行できる時 True
    '*******************************************************************************
    Function StartCheck() As Boolean
        Dim RecCnt As Integer

        '制御情報の読込み
        If DBOpen(cn1, "VelvoMex1", "900") = False Then
            Return False
        End If
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", "", RecCnt, "901") = False Then
            Return False
        End If
        ' No control record means the database has not been initialised; the connection is closed
        ' without checking the result, and then Msg80 is shown.
        If RecCnt < 1 Then
            DBClose(cn1, "902")
            MsgBox(Msg80, , Title1)
            Return False
        End If
        ControlRead(ControlInfo)
        If DBClose(cn1, "903") = False Then
            Return False
        End If

        '他の管理ツール・タイマーオペレーションが使用中
        If DummyOpen() = False Then
            ' DummyOpen fails while another program holds VelvoMex7 exclusively.
            MsgBox(Msg1000, , Title1)
            Return False
        End If

        '登録情報（評価版も同じ表で確認する）
        MaxUserCount = LisenseUserCount()
        ' 0 means the registration values match nothing that LisenseUserCount accepts.
        If MaxUserCount = 0 Then
            MsgBox(Msg82, , Title1)
            Return False
        End If

        '評価使用量（Web 側と同じく伝達情報 200 件まで）
        If ControlInfo.EvalVersion Then
            If DBOpen(cn3, "VelvoMex3", "904") = False Then
                Return False
            End If
            If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", "", RecCnt, "905") = False Then
                Return False
            End If
            If DBClose(cn3, "906") = False Then
                Return False
            End If
            ' At 200 or more records the user may reset the data; answering No stops start-up.
            If RecCnt >= 200 Then
                If MsgBox(Msg81, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
                    Return False
                End If
                '初期状態に戻す（FormDBInit のデータ初期化と同じ）
                If DBDataInit() = False Then
                    Return False
                End If
                ' EvalCount is reset in the ControlInfo already read and written back on a fresh
                ' connection.
                ControlInfo.EvalCount = 0
                If DBOpen(cn1, "VelvoMex1", "907") = False Then
                    Return False
                End If
                ControlWrite(ControlInfo)
                If DBClose(cn1, "908") = False Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    '*******************************************************************************
    '*  登録ユーザ数：LisenseInfo1～3 を登録プログラム（FormRegister）のパスワード表で確認する
    '*  Return  : 登録ユーザ数（表にない時 0）
    '*******************************************************************************
    Function LisenseUserCount() As Integer
        ' Rows 0 to 6 pair with the entries of users by index; row 7 only serves as the base for
        ' the open-ended formula below.
        Dim password(,) As Integer = {{2364, 3133, 7804}, {1009, 7225, 5110}, {1223, 1201, 2635}, {9664, 2139, 7248}, _
                                      {5691, 2892, 9952}, {7728, 5675, 7187}, {2662, 9972, 4406}, {7430, 7383, 7280}}
        Dim users() As Integer = {100, 200, 300, 500, 1000, 1500, 2000}
        Dim cnt As Integer
        Dim temp1 As Integer
        Dim temp2 As Integer
        Dim temp3 As Integer

        With ControlInfo
            ' The stored values are compared as strings with the formatted numbers, so all three
            ' must match one row exactly.
            For cnt = 0 To 6
                If .LisenseInfo1 = Format(password(cnt, 0)) And .LisenseInfo2 = Format(password(cnt, 1)) And _
                    .LisenseInfo3 = Format(password(cnt, 2)) Then
                    Return users(cnt)
                End If
            Next
            ' それ以上
            If Integer.TryParse(.LisenseInfo1, temp1) And Integer.TryParse(.LisenseInfo2, temp2) And _
                Integer.TryParse(.LisenseInfo3, temp3) Then
                temp1 = temp1 - password(7, 0)
                temp2 = temp2 - password(7, 1)
                temp3 = temp3 - password(7, 2)
                ' The values are accepted when their offsets from row 7 are n, 2n and 3n with n at
                ' least 0; offsets 2, 4 and 6 return 2500 + 2 * 500 = 3500.
                If temp1 >= 0 And temp1 * 2 = temp2 And temp1 * 3 = temp3 Then
                    Return 2500 + temp1 * 500
                End If
            End If
        End With
        Return 0
    End Function

    ''' <summary>
    ''' Opens VelvoMex7 in exclusive share mode only as a lock; the connection stays open until
    ''' DummyClose.
    ''' </summary>
    Function DummyOpen() As Boolean
        cn10.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
            "Data Source=" & DBPath & "\" & "VelvoMex7." & Ext
        cn10.Mode = ADODB.ConnectModeEnum.adModeShareExclusive
        Try
            ' Open throws when another process already has the file open, and that is returned as
            ' False.
            cn10.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Sub DummyClose()
        Try
            ' Errors are ignored, for example when the lock was never opened.
            cn10.Close()
        Catch ex As Exception
        End Try
    End Sub

    ' データベースエラー時の終了
    Sub EndApp()
        End
    End Sub

    '*******************************************************************************
    '*  ユーザ情報登録必須項目（ControlInfo.UserInfo*）のチェック
    '*  Return  : 必須項目が全てセットされていれば True
    '*******************************************************************************
    Function EssCheck(ByVal UIF As DataArea.UserInfo_STR) As Boolean
        ' Each UserInfo* flag in ControlInfo makes the matching field required; a flag that is
        ' False skips its check.
        With ControlInfo
            If .UserInfoRole And UIF.Role = "" Then Return False
            ' A DOB of -1 and a negative Question count as unset.
            If .UserInfoDOB And UIF.DOB = -1 Then Return False
            If .UserInfoAddr And UIF.Addr = "" Then Return False
            If .UserInfoTelNo And UIF.TelNo = "" Then Return False
            If .UserInfoDAddr And UIF.DAddr = "" Then Return False
            If .UserInfoRAddr And UIF.RAddr = "" Then Return False
            If .UserInfoQuestion And UIF.Question < 0 Then Return False
            If .UserInfoAnswer And UIF.Answer = "" Then Return False
            If .UserInfoFree And UIF.Free = "" Then Return False
        End With
        Return True
    End Function

    '*******************************************************************************
    '*  生年月日（yyyymmdd）のチェック
    '*******************************************************************************
    Function DOBCheck(ByVal DOB As Integer) As Boolean
        Dim DobDay As Integer
        Dim DobMonth As Integer
        Dim DobYear As Integer

        ' Splits yyyymmdd by division: 19840315 gives year 1984, month 3 and day 15, and IsDate
        ' checks "1984/3/15". CInt rounds, but for a real month and day the fractions stay below
        ' .5.
        DobYear = CInt(DOB / 10000)
        DobMonth = CInt((DOB - (DobYear * 10000)) / 100)
        DobDay = (DOB - (DobYear * 10000) - (DobMonth * 100))

        Return IsDate(Format(DobYear, "") & "/" & Format(DobMonth, "") & "/" & Format(DobDay, ""))
    End Function

    '*******************************************************************************
    '*  権限ファイル名と列コードは両方とも指定するか、両方とも空白
    '*******************************************************************************
    Function RightFileCheck(ByVal NRightFName As String, ByVal NRightColCode As String, _
                            ByVal IRightFName As String, ByVal IRightColCode As String) As Boolean
        ' Each comparison is True when exactly one of the pair is empty, so a file name without a
        ' column code, or the reverse, returns False.
        If (NRightFName = "") <> (NRightColCode = "") Then Return False
        If (IRightFName = "") <> (IRightColCode = "") Then Return False
        Return True
    End Function

    '*******************************************************************************
    '*  データベースの完全初期化（初期化プログラムの初期化と同じ。評価版の状態になる）
    '*******************************************************************************
    Function DBPerfectInit() As Boolean
        Dim strFieldMlt As String = ""
        Dim strValueMlt As String = ""

        ' Resets the control record to the evaluation state and writes it first. It then empties
        ' and reseeds the section and user tables, and finally clears the data, log, user work and
        ' mail queue tables.
        ControlWkClear(ControlInfo)
        ControlInfo.EvalCount = 0
        ControlInfo.EvalVersion = True
        ControlInfo.RegName = "Eval"
        ControlInfo.LisenseInfo1 = "7431"
        ControlInfo.LisenseInfo2 = "7385"
        ControlInfo.LisenseInfo3 = "7283"
        ControlInfo.SuperPWD = "<SUPER_PASSWORD>"
        If DBOpen(cn1, "VelvoMex1", "910") = False Then Return False
        ControlWrite(ControlInfo)
        If DBClose(cn1, "911") = False Then Return False

        If DBOpen(cn1, "VelvoMex2", "912") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", "913") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", "914") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", "915") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "916") = False Then Return False
        ' The field list is built once and reused for both independent-section inserts.
        SQLCreate.IndSectionInfoFields(strFieldMlt)
        SectionWkClear(IndSectionInfo)
        ' Seeds two independent sections; the initial user below is placed in the first of them
        ' through SCode "0000".
        IndSectionInfo.SCode = "0000"
        IndSectionInfo.Name = "Orphan"
        strValueMlt = ""
        SQLCreate.IndSectionInfoValues(strValueMlt)
        If RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", strFieldMlt, strValueMlt, "917") = False Then Return False
        SectionWkClear(IndSectionInfo)
        IndSectionInfo.SCode = "X000"
        IndSectionInfo.Name = "Other1"
        strValueMlt = ""
        SQLCreate.IndSectionInfoValues(strValueMlt)
        If RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", strFieldMlt, strValueMlt, "918") = False Then Return False
        ' The field list is rebuilt for UserInfo before the initial user is inserted.
        UserWkClear(UserInfo)
        UserInfo.EntryDate = Now()
        UserInfo.UID = "000000"
        UserInfo.PWD = "VelvoMex"
        UserInfo.Name = "InitialAdmin"
        UserInfo.Kind = False
        UserInfo.SCode = "0000"
        strFieldMlt = ""
        SQLCreate.UserInfoFields(strFieldMlt)
        strValueMlt = ""
        SQLCreate.UserinfoValues(strValueMlt)
        If RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", strFieldMlt, strValueMlt, "919") = False Then Return False
        If DBClose(cn1, "920") = False Then Return False

        ' Clears the DataInfo, attachment, addressee and response tables and the attachment
        ' folders.
        If DBDataInit() = False Then Return False

        ' Each remaining database is opened, has its single table emptied, and is closed before
        ' the next one; a failure returns False at once.
        If DBOpen(cn1, "VelvoMex5", "921") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex5", "LogFile", "922") = False Then Return False
        If DBClose(cn1, "923") = False Then Return False
        If DBOpen(cn1, "VelvoMex6", "924") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex6", "UserWorkTable", "925") = False Then Return False
        If DBClose(cn1, "926") = False Then Return False
        If DBOpen(cn1, "VelvoMex8", "927") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", "928") = False Then Return False
        If DBClose(cn1, "929") = False Then Return False
        Return True
    End Function

    '*******************************************************************************
    '*  伝達情報と返信データの初期化（添付ファイルのフォルダも空にする）
    '*******************************************************************************
    Function DBDataInit() As Boolean
        ' Only VelvoMex3 and VelvoMex4 tables are cleared; the control record and the section and
        ' user tables are left as they are.
        If DBOpen(cn1, "VelvoMex3", "930") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex3", "DataInfo", "931") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex3", "RAttachFile", "932") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex3", "SAttachFile", "933") = False Then Return False
        If DBClose(cn1, "934") = False Then Return False
        If DBOpen(cn1, "VelvoMex4", "935") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex4", "AddresseeInfo", "936") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex4", "ResponseAttachFile", "937") = False Then Return False
        If TableInit(cn1, cmd1, dr1, "VelvoMex4", "ResponseInfo", "938") = False Then Return False
        If DBClose(cn1, "939") = False Then Return False

        ' Each folder is deleted with its contents and created again, so it exists and is empty
        ' afterwards even if it was missing before.
        For Each Folder As String In New String() {"SAttachSave", "RAttachSave", "ResAttachFile"}
            If Directory.Exists(DBPath & "\" & Folder) Then
                Directory.Delete(DBPath & "\" & Folder, True)
            End If
            Directory.CreateDirectory(DBPath & "\" & Folder)
        Next
        Return True
    End Function

    '*******************************************************************************
    '*  削除マークデータの完全削除（添付ファイル・宛先・返信と返信添付ファイルも削除する）
    '*  Flag    : (O) 処理後に対象データが無ければ True
    '*  ID      : (I) 呼び出し元画面ID（ログコード）
    '*  Abs     : (I) 無期限データが対象の時 True
    '*  SRead   : (I) 無期限データの時、この日時より前に掲載開始したものが対象
    '*******************************************************************************
    Sub DelMarkDataDelete2(ByRef Flag As Boolean, ByVal ID As String, ByVal Abs As Boolean, ByVal SRead As Date)
        Dim WhereStr As String

        ' With Abs False the condition is just "DelMark = TRUE"; with Abs True it also requires
        ' InfiniteRead and an SRead before the given time, written as a # date literal.
        WhereStr = "DelMark = TRUE"
        If Abs Then
            WhereStr = WhereStr & " AND InfiniteRead = TRUE AND SRead < #" & Format(SRead) & "#"
        End If
        DataDelete(WhereStr, ID)
        ' DataDelete ends the program on any database failure, so reaching this line means its
        ' deletion loop completed.
        Flag = True
    End Sub

    '*******************************************************************************
    '*  WhereStr に合う伝達情報の完全削除（添付ファイル・宛先・返信と返信添付ファイルも削除する）
    '*  ID      : (I) ログコード
    '*******************************************************************************
    Sub DataDelete(ByVal WhereStr As String, ByVal ID As String)
        Dim WhereStr1 As String
        Dim DataCount As Integer
        Dim Count As Integer
        Dim DataInx As Integer
        Dim Inx As Integer
        Dim RecInx As Integer

        ' Both data connections stay open for the whole loop and are closed in reverse order at
        ' the end; a failure ends the program.
        If DBOpen(cn3, "VelvoMex3", "940") = False Then End
        If DBOpen(cn4, "VelvoMex4", "941") = False Then End
        ' The match count is taken once, and the loop runs that many times.
        If RecordCountGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, DataCount, "942") = False Then End
        For DataInx = 1 To DataCount
            ' 取得したレコードは削除されるので、毎回先頭を読む
            RecInx = 0
            If RecordGet(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr, RecInx, "943") = False Then End
            DataInfoRead(dr3, DataInfo)
            ' DataNo keys every child row and attachment folder of this record.
            WhereStr1 = "DataNo = " & Format(DataInfo.DataNo)

            ' 添付ファイル
            If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "SAttachFile", WhereStr1, "944") = False Then End
            If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "RAttachFile", WhereStr1, "945") = False Then End
            For Each Folder As String In New String() {"\SAttachSave\", "\RAttachSave\"}
                ' Attachment files sit in per-record folders named by DataNo under SAttachSave and
                ' RAttachSave.
                If Directory.Exists(DBPath & Folder & Format(DataInfo.DataNo)) Then
                    Directory.Delete(DBPath & Folder & Format(DataInfo.DataNo), True)
                End If
            Next

            ' 宛先
            If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "AddresseeInfo", WhereStr1, "946") = False Then End

            ' 返信と返信添付ファイル
            If RecordCountGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr1, Count, "947") = False Then End
            ' Responses are removed one at a time by reading the first remaining one, the same way
            ' as in the outer loop.
            For Inx = 1 To Count
                RecInx = 0
                If RecordGet(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", WhereStr1, RecInx, "948") = False Then End
                ResponseInfoRead(dr4, ResponseInfo)
                ' A response's attachment rows and folder are removed before the response row
                ' itself.
                If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseAttachFile", "ResponseNo = " & Format(ResponseInfo.ResponseNo), "949") = False Then End
                If Directory.Exists(DBPath & "\ResAttachFile\" & Format(ResponseInfo.ResponseNo)) Then
                    Directory.Delete(DBPath & "\ResAttachFile\" & Format(ResponseInfo.ResponseNo), True)
                End If
                If RecordDelete(cn4, cmd4, dr4, "VelvoMex4", "ResponseInfo", "ResponseNo = " & Format(ResponseInfo.ResponseNo), "950") = False Then End
            Next

            ' The DataInfo row is deleted last, after all rows that refer to its DataNo.
            If RecordDelete(cn3, cmd3, dr3, "VelvoMex3", "DataInfo", WhereStr1, "951") = False Then End

            ' One log entry is written per deleted record, with the caller's ID as the log code.
            Call LogWkClear(LogFile)
            LogFile.LogDate = Now
            LogFile.LogCode = ID
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFile.LogData1 = DataInfo.DataNo.ToString   'データ№
            LogFile.LogData2 = DataInfo.Subject           '件名
            LogFile.LogData3 = Format(DataInfo.SRead)     '掲載開始
            LogFile.LogData4 = Format(DataInfo.ERead)     '掲載終了
            Call LogWrite(LogFile)
        Next
        If DBClose(cn4, "952") = False Then End
        If DBClose(cn3, "953") = False Then End
    End Sub

    '*******************************************************************************
    '*  PrintData の一ページ分の印刷（一覧・ログの表示画面の PrintPage から呼ぶ）
    '*  Pos     : (IO) 印刷済みの文字数（最後のページの後は 0 に戻る）
    '*******************************************************************************
    Sub PrintDataPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef Pos As Integer)
        ' The font and string format are created for each page and disposed at the end of the
        ' call.
        Dim fnt As New Font("MS明朝", 10.5)
        Dim sfmt As New StringFormat(StringFormatFlags.LineLimit)
        Dim nCharCnt As Integer
        Dim nLinesFilled As Integer

        ' Mid is 1-based, so Pos + 1 is the first unprinted character; with LineLimit, nCharCnt
        ' counts only the characters on whole lines that fit inside the margins.
        e.Graphics.MeasureString(Mid(PrintData, Pos + 1), fnt, e.MarginBounds.Size, sfmt, nCharCnt, nLinesFilled)
        e.Graphics.DrawString(Mid(PrintData, Pos + 1), fnt, Brushes.Black, e.MarginBounds, sfmt)
        ' Example: PrintData of 5000 characters with 3000 fitting per page gives Pos 3000 and
        ' another page, then Pos 5000, no more pages, and Pos back to 0.
        Pos += nCharCnt
        e.HasMorePages = Pos < PrintData.Length
        ' The reset lets the caller's Static counter start from the top on the next print job.
        If Not e.HasMorePages Then Pos = 0
        sfmt.Dispose()
        fnt.Dispose()
    End Sub

    '*******************************************************************************
    '*  プロセス起動確認
    '*******************************************************************************
    Function ProcessAliveCheck(ByRef myName As String, ByVal ExeLength As Integer, ByRef ProcessID As Integer) As Boolean
        Dim Name As String

        ' Returns True for the first process whose name matches and sets ProcessID to its Id.
        ProcessAliveCheck = False
        For Each pc As Process In System.Diagnostics.Process.GetProcesses
            Try
                Name = pc.ProcessName
                ' Mono の下では他の .NET プロセスの名前が実行環境（mono-sgen）になるので、コマンド行の .exe 名で見る
                If Name.Contains("mono") AndAlso File.Exists("/proc/" & pc.Id & "/cmdline") Then
                    ' The cmdline file holds NUL-separated arguments; the first one ending in .exe
                    ' supplies the name.
                    For Each Arg As String In File.ReadAllText("/proc/" & pc.Id & "/cmdline").Split(ChrW(0))
                        If Arg.EndsWith(".exe") Then
                            ' Backslashes become slashes so that a Windows-style path is split
                            ' correctly on Linux.
                            Name = Path.GetFileNameWithoutExtension(Arg.Replace("\"c, "/"c))
                            Exit For
                        End If
                    Next
                End If
                ' The last four characters of myName are dropped as the extension, so "Tool.exe"
                ' with length 8 is compared with "Tool".
                If Name = Mid(myName, 1, ExeLength - 4) Then
                    ProcessID = pc.Id
                    ProcessAliveCheck = True
                    Exit For
                End If
            Catch ex As Exception
                ' 一覧の取得後に終了したプロセス（名前が取れない）
            End Try
        Next
    End Function

    '*******************************************************************************
    '*  ExeName の起動（Fork = True）・停止（Fork = False）
    '*******************************************************************************
    Public Sub ProcessFork(ByVal Fork As Boolean, ByVal Dvn As String, ByVal ExeName As String)
        Dim RetCode As Integer
        Dim Pid As Integer

        ' Nothing is done when the process is already in the wanted state: running for Fork True,
        ' absent for Fork False. Pid is filled only when the process is found.
        If Fork = ProcessAliveCheck(ExeName, ExeName.Length, Pid) Then
            Exit Sub
        End If
        If Fork Then
            ' Dvn is the path that is started; ExeName only identifies the process when checking.
            Process.Start(Dvn)
        Else
            Try
                ' Pid comes from the check above; if that process has exited meanwhile, the
                ' resulting error is ignored.
                Process.GetProcessById(Pid).Kill()
            Catch ex As Exception
            End Try
        End If
        '1秒待ち
        For RetCode = 1 To 10
            If Fork = ProcessAliveCheck(ExeName, ExeName.Length, Pid) Then
                Exit Sub
            End If
            System.Threading.Thread.Sleep(100)
        Next
    End Sub

End Module
