' Shows one received item from the list held in session, lets the reader download its sender and
' reply attachments, and records a reply with optional uploaded files. Page_Load rebuilds the
' shared Master state from session on every request, does the one-time attachment loading and
' logging only while Session("ReadDetail") is empty, and updates the addressee read marks on every
' load. The reply button goes through ResWrite, which saves uploads with FileStoreToTemp and
' writes the records and an optional mail queue row with ResFileAdd. Pending reply attachments
' live in Master.ResAttachPath and ResAttachArray, kept in step by the add and delete handlers and
' carried across postbacks by SessionSave and SessionRecover.
Option Strict Off
Option Explicit On

Imports Resources
Imports System.Web
Imports System.Web.Configuration
Imports System.Data.OleDb
Imports System.Web.Security
Imports System.Web.Profile
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Net.Mail
Imports System.Drawing
Imports System.IO

''' <summary>
''' Implementing IRequiresSessionState gives the page read-write session access, which every handler
''' needs because all state between postbacks (selected item, attachment tables, pending reply
''' files, result flags) is kept in Session.
''' </summary>
Public Class VelvoMexReadDetail
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents lblUID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ButtonReturn2 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents ButtonLogOut2 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents lblResDone As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ButtonOK As Global.System.Web.UI.WebControls.Button
    Protected WithEvents lblSenderName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblSubject As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtMessage As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DDLSAttach As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents ButtonAttachSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents DDLRAttach As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents ButtonRAttachSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents lblDispLimit As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblResponse As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblResponseDate As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblRes As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DDLRes As Global.System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' The upload control itself, not just its path, is appended to Master.ResAttachArray on each
    ''' add, and FileStoreToTemp later saves the posted file of every stored control.
    ''' </summary>
    Protected WithEvents FileResAttach As Global.System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents ButtonResAttach As Global.System.Web.UI.WebControls.Button
    Protected WithEvents DDLResAttach As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents ButtonResAttachDel As Global.System.Web.UI.WebControls.Button
    Protected WithEvents txtResponse As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ButtonResponse As Global.System.Web.UI.WebControls.Button
    Protected WithEvents ButtonReturn As Global.System.Web.UI.WebControls.Button
    Protected WithEvents ButtonLogout As Global.System.Web.UI.WebControls.Button
    ''' <summary>
    ''' Each tick posts back and runs Timer1_Tick; Page_Load also runs on that postback and takes
    ''' the restore branch, because ReadDetail is already set.
    ''' </summary>
    Protected WithEvents Timer1 As Global.System.Web.UI.Timer
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base Master so callers get it already cast to MP; the CType throws if the page
    ''' is placed under a master page of another type. Every handler reaches the shared connections,
    ''' work records and attachment tables through this property.
    ''' </summary>
    Public Shadows ReadOnly Property Master() As MP
        Get
            Return CType(MyBase.Master, MP)
        End Get
    End Property

    ''' <summary>
    ''' Runs on every request, postbacks and timer ticks included, before any click handler, so
    ''' handlers can rely on Master.UserInfo, ControlInfo and ReadDataInfoTBL being loaded from
    ''' session. Work that must happen once per visit (attachment lists, view log, TimerInit,
    ''' initial reply text) is gated on Session("ReadDetail") being empty, while the addressee
    ''' read-mark update at the end runs on each load.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim KeyDate As Date
        Dim EMsg As String
        Dim ReadTarget As Integer
        Dim DBKey1 As String
        Dim AttachCount As Integer
        Dim i As Integer

        'inactive cache
        Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache)

        With Master
            .ResponseDone = False
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)
            lblUID.Text = .UserInfo.UID
            lblName.Text = .UserInfo.Name
            ' DBKey1 and DBKey2 are read up front so each error path below can hand them to
            ' Logout.
            KeyDate = CDate(Session("DBKey2"))
            DBKey1 = CStr(Session("DBKey1"))
            .ReadDataInfoCount = CInt(Session("ReceiveCount"))
            ReDim .ReadDataInfoTBL(.ReadDataInfoCount)
            .ReadDataInfoTBL = CType(Session("ReceiveInfo"), MP.ReadDataInfo_STR())
            ' ReadTarget is the index of the chosen item in the ReceiveInfo table; every displayed
            ' value below comes from that one entry.
            ReadTarget = CInt(Session("ReadTarget"))
            .ReadDataInfoPickUp = .ReadDataInfoTBL(ReadTarget)

            lblSenderName.Text = .ReadDataInfoTBL(ReadTarget).SenderName
            ' When the entry's Name equals its SenderName and ReadUIDDisp is "Y", the UID is
            ' prefixed in parentheses, e.g. UID A12 with name N shows as "(A12)N"; otherwise only
            ' SenderName is shown.
            If .ReadDataInfoTBL(ReadTarget).Name = .ReadDataInfoTBL(ReadTarget).SenderName AndAlso Session("ReadUIDDisp") = "Y" Then
                lblSenderName.Text = "(" & .ReadDataInfoTBL(ReadTarget).UID & ")" & .ReadDataInfoTBL(ReadTarget).Name
            End If

            lblSubject.Text = .ReadDataInfoTBL(ReadTarget).Subject
            txtMessage.Text = .ReadDataInfoTBL(ReadTarget).Message
            ' InfiniteRead means no display deadline and shows 期限なし (no limit); otherwise ERead is
            ' shown as its year, month and day numbers without zero padding, each followed by 年, 月
            ' or 日.
            If Not .ReadDataInfoTBL(ReadTarget).InfiniteRead Then
                lblDispLimit.Text = CStr(.ReadDataInfoTBL(ReadTarget).ERead.Year) & "年" & CStr(.ReadDataInfoTBL(ReadTarget).ERead.Month) & "月" & _
                CStr(.ReadDataInfoTBL(ReadTarget).ERead.Day) & "日"
            Else
                lblDispLimit.Text = "期限なし"
            End If

            '返信要求の表示
            Select Case .ReadDataInfoTBL(ReadTarget).ResponseFlag
                ' ResponseFlag 0 (reply not needed) hides every reply control; 1 (plain reply)
                ' keeps the text box and send button but hides all attachment controls; 2 (reply
                ' with attachments) leaves everything visible. lblResponseDate is set here only
                ' for flag 0; the block below sets it for the other flags.
                Case 0
                    lblResponse.Text = "不要"
                    lblResponseDate.Text = "---"
                    lblRes.Visible = False
                    DDLRes.Visible = False
                    ButtonResponse.Visible = False
                    txtResponse.Visible = False

                    FileResAttach.Visible = False
                    ButtonResAttach.Visible = False
                    DDLResAttach.Visible = False
                    ButtonResAttachDel.Visible = False
                Case 1
                    lblResponse.Text = "単純返信"
                    lblRes.Visible = False
                    DDLRes.Visible = False

                    FileResAttach.Visible = False
                    ButtonResAttach.Visible = False
                    DDLResAttach.Visible = False
                    ButtonResAttachDel.Visible = False
                Case 2
                    lblResponse.Text = "添付返信"
            End Select

            '返信日の表示
            If .ReadDataInfoTBL(ReadTarget).ResponseFlag <> 0 Then
                ' For a reply already sent, the date is shown and the stored message is copied
                ' into the box only on first load, so text the user has typed survives postbacks;
                ' an unanswered item shows 未返信 (not replied).
                If .ReadDataInfoTBL(ReadTarget).Response Then
                    lblResponseDate.Text = CStr(.ReadDataInfoTBL(ReadTarget).ResponseDate.Year) & "年" & CStr(.ReadDataInfoTBL(ReadTarget).ResponseDate.Month) & "月" & _
                     CStr(.ReadDataInfoTBL(ReadTarget).ResponseDate.Day) & "日"
                    If Session("ReadDetail") = Nothing Then
                        txtResponse.Text = .ReadDataInfoTBL(ReadTarget).ResponseMessage
                    End If

                    If .ReadDataInfoTBL(ReadTarget).ResponseFlag = 2 Then
                        ' On postbacks DDLRes keeps its items from view state, so a non-empty list
                        ' is shown again without re-reading the database.
                        If DDLRes.Items.Count > 0 Then
                            lblRes.Visible = True
                            DDLRes.Visible = True
                        End If

                        If Session("ReadDetail") = Nothing Then
                            EMsg = ""
                            AttachCount = 0
                            ' After this call the loop below reads the existing reply's file names
                            ' from ResponseAttachFileTempTBL, indexes 1 through AttachCount.
                            .ResponseAttachFileGetbyResponseNo(.cn3, .cmd3, .dr3, .ReadDataInfoTBL(ReadTarget).ResponseNo, AttachCount, EMsg)
                            ' Each listed error code maps to a session message with a location
                            ' code appended, e.g. "3014" becomes Session("Msg3022") & "(4108)"; a
                            ' code not listed leaves Session("EMsg") as it was. The user is then
                            ' logged out and sent to the error page, and Response.Redirect ends
                            ' the request so nothing after it runs.
                            If EMsg <> "" Then
                                Select Case EMsg
                                    Case "3014"
                                        Session("EMsg") = (Session("Msg3022") & "(" & "4108" & ")")
                                    Case "3015"
                                        Session("EMsg") = (Session("Msg3023") & "(" & "4108" & ")")
                                    Case "3016"
                                        Session("EMsg") = (Session("Msg3024") & "(" & "4108" & ")")
                                    Case "3017"
                                        Session("EMsg") = (Session("Msg3025") & "(" & "4108" & ")")
                                End Select
                                .Logout(.cn4, .cmd4, .dr4, DBKey1, KeyDate, EMsg)
                                Response.Redirect("OtherError.aspx")
                            End If
                            If AttachCount > 0 Then
                                DDLRes.Visible = True
                                For i = 1 To AttachCount
                                    DDLRes.Items.Add(.ResponseAttachFileTempTBL(i).FName)
                                Next
                            End If
                        End If
                    End If
                Else
                    lblResponseDate.Text = "未返信"
                    If Session("ReadDetail") = Nothing Then
                        txtResponse.Text = ""
                    End If
                End If
            End If

            ' The download buttons are hidden when the entry reports no attachments, so their
            ' click handlers are reached only for items that have some.
            If .ReadDataInfoTBL(ReadTarget).AttachCount <= 0 Then
                ButtonAttachSave.Visible = False
            End If
            If .ReadDataInfoTBL(ReadTarget).RAttachCount <= 0 Then
                ButtonRAttachSave.Visible = False
            End If

            ' First visit only: starts the timer state, loads the attachment name lists, logs the
            ' view and saves the pending reply-attachment state; later postbacks restore that
            ' state instead.
            If Session("ReadDetail") = Nothing Then
                .TimerInit()
                'SAttach File Read
                AttachCount = 0
                EMsg = ""
                ' The table is kept in Session with its count because the download handler reads
                ' both back on a later postback instead of querying again. When the lookup finds
                ' no rows the list gets a 添付ファイルなし (no attachment) placeholder, and the count of 0
                ' stops ButtonAttachSave_Click from using the placeholder as a file name.
                If .ReadDataInfoTBL(ReadTarget).AttachCount > 0 Then
                    .SAttachFileGetbyDataNo(.cn3, .cmd3, .dr3, .ReadDataInfoTBL(ReadTarget).DataNo, AttachCount, EMsg)
                    If EMsg <> "" Then
                        Select Case EMsg
                            Case "3014"
                                Session("EMsg") = (Session("Msg3014") & "(" & "4011" & ")")
                            Case "3015"
                                Session("EMsg") = (Session("Msg3015") & "(" & "4011" & ")")
                            Case "3016"
                                Session("EMsg") = (Session("Msg3016") & "(" & "4011" & ")")
                            Case "3017"
                                Session("EMsg") = (Session("Msg3017") & "(" & "4011" & ")")
                        End Select
                        .Logout(.cn4, .cmd4, .dr4, DBKey1, KeyDate, EMsg)
                        Response.Redirect("OtherError.aspx")
                    End If
                    If AttachCount > 0 Then
                        For i = 1 To AttachCount
                            DDLSAttach.Items.Add(.SAttachFileTBL(i).FName)
                        Next
                        .SAttachFileCount = AttachCount
                        Session("SAttachFile") = .SAttachFileTBL
                    Else
                        DDLSAttach.Items.Add("添付ファイルなし")
                        .SAttachFileCount = 0
                        Session("SAttachFile") = Nothing
                    End If
                    Session("SAttachFileCount") = .SAttachFileCount
                End If

                'RAttach File Read
                If .ReadDataInfoTBL(ReadTarget).RAttachCount > 0 Then
                    ' Reply-side attachments follow the same pattern with RAttachFileTBL, the
                    ' session keys RAttachFile and RAttachFileCount and location code 4012;
                    ' ButtonRAttachSave_Click reads those same keys.
                    .RAttachFileGetbyDataNo(.cn3, .cmd3, .dr3, .ReadDataInfoTBL(ReadTarget).DataNo, AttachCount, EMsg)
                    If EMsg <> "" Then
                        Select Case EMsg
                            Case "3018"
                                Session("EMsg") = (Session("Msg3018") & "(" & "4012" & ")")
                            Case "3019"
                                Session("EMsg") = (Session("Msg3019") & "(" & "4012" & ")")
                            Case "3020"
                                Session("EMsg") = (Session("Msg3020") & "(" & "4012" & ")")
                            Case "3021"
                                Session("EMsg") = (Session("Msg3021") & "(" & "4012" & ")")
                        End Select
                        .Logout(.cn4, .cmd4, .dr4, DBKey1, KeyDate, EMsg)
                        Response.Redirect("OtherError.aspx")
                    End If
                    If AttachCount > 0 Then
                        For i = 1 To AttachCount
                            DDLRAttach.Items.Add(.RAttachFileTBL(i).FName)
                        Next
                        .RAttachFileCount = AttachCount
                        Session("RAttachFile") = .RAttachFileTBL
                    Else
                        DDLRAttach.Items.Add("返信添付ファイルなし")
                        .RAttachFileCount = 0
                        Session("RAttachFile") = Nothing
                    End If
                    Session("RAttachFileCount") = .RAttachFileCount
                End If

                ' ResAttachCount is reset here, but SessionSave stores ResponseAttachFileCount;
                ' the two counts are separate fields that the add and delete handlers keep equal.
                .ResAttachCount = 0

                ' LogWk(1) and LogWk(2) carry the data number and subject; the argument 2 matches
                ' the two LogWk entries filled, as 3 does in the download handlers.
                .LogWk(1) = CStr(.ReadDataInfoTBL(ReadTarget).DataNo)
                .LogWk(2) = .ReadDataInfoTBL(ReadTarget).Subject
                .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 13, "4001", 2, .LogWk, "4101")

                txtMessage.Focus()

                '各種事前選択ファイルのセッション管理
                SessionSave()
            Else
                SessionRecover()
            End If

            ' ReadMark is set on the in-memory entry; ReturnProcess writes the whole table back to
            ' Session("ReceiveInfo"), so the list page sees the item as read.
            .ReadDataInfoTBL(ReadTarget).ReadMark = True

            EMsg = ""
            ' Loads the addressee record for this entry into AddresseeInfoWk and then writes it
            ' back: the first read sets ReadMark and both read dates, and any later load,
            ' including each postback and timer tick, moves only LastReadDate.
            .AddresseeInfoGetByAddrNo(.cn3, .cmd3, .dr3, .ReadDataInfoTBL(ReadTarget).AddrNo, .AddresseeInfoWk, AttachCount, EMsg)
            If EMsg <> "" Then
                Select Case EMsg
                    Case "3005"
                        Session("EMsg") = (Session("Msg3005") & "(" & "4013" & ")")
                    Case "3006"
                        Session("EMsg") = (Session("Msg3006") & "(" & "4013" & ")")
                    Case "3007"
                        Session("EMsg") = (Session("Msg3007") & "(" & "4013" & ")")
                    Case "3008"
                        Session("EMsg") = (Session("Msg3008") & "(" & "4013" & ")")
                End Select
                .Logout(.cn4, .cmd4, .dr4, DBKey1, KeyDate, EMsg)
                Response.Redirect("OtherError.aspx")
            End If
            If Not .AddresseeInfoWk.ReadMark Then
                .AddresseeInfoWk.ReadMark = True
                .AddresseeInfoWk.FirstReadDate = Now
                .AddresseeInfoWk.LastReadDate = Now
            Else
                .AddresseeInfoWk.LastReadDate = Now
            End If
            .AddresseeInfoUpdateByAddrNo(.cn3, .cmd3, .dr3, .ReadDataInfoTBL(ReadTarget).AddrNo, .AddresseeInfoWk, EMsg)
            If EMsg <> "" Then
                Select Case EMsg
                    Case "3005"
                        Session("EMsg") = (Session("Msg3005") & "(" & "4014" & ")")
                    Case "3049"
                        Session("EMsg") = (Session("Msg3049") & "(" & "4014" & ")")
                    Case "3008"
                        Session("EMsg") = (Session("Msg3008") & "(" & "4014" & ")")
                End Select
                .Logout(.cn4, .cmd4, .dr4, DBKey1, KeyDate, EMsg)
                Response.Redirect("OtherError.aspx")
            End If
            ' Marks the first load as done; ReturnProcess clears it so the next item opened starts
            ' fresh.
            Session("ReadDetail") = "Done"
        End With
    End Sub

    Protected Sub ButtonReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReturn.Click
        ReturnProcess()
    End Sub

    ''' <summary>
    ''' Shared by both return buttons and by ButtonOK_Click after a successful reply. CommonPrep
    ''' runs first with "4010", then the attachment tables, counts and dropdowns are emptied, the
    ''' possibly changed ReadDataInfoTBL (read marks, reply flags and numbers) is written back to
    ''' Session("ReceiveInfo"), and ReadDetail is cleared so the next detail view repeats the
    ''' first-load work.
    ''' </summary>
    Private Sub ReturnProcess()
        Dim KeyCode As String
        Dim KeyDate As Date

        KeyCode = CStr(Session("DBKey1"))
        KeyDate = CDate(Session("DBKey2"))

        With Master
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)
            .CommonPrep(.cn3, .cmd3, .dr3, KeyCode, KeyDate, "4010")

            .SAttachFileCount = 0
            ReDim .SAttachFileTBL(1)
            .SAttachFileTBL = Nothing
            DDLSAttach.Items.Clear()

            .RAttachFileCount = 0
            ReDim .RAttachFileTBL(1)
            .RAttachFileTBL = Nothing
            DDLRAttach.Items.Clear()

            .ResAttachCount = 0
            ReDim .ResAttachPath(1)
            .ResAttachPath = Nothing
            DDLResAttach.Items.Clear()

            Session("ReceiveInfo") = .ReadDataInfoTBL
            Session("ReadDetail") = Nothing
            Response.Redirect("VelvoMexReadList.aspx")
        End With
    End Sub

    ''' <summary>
    ''' Streams the sender attachment chosen in DDLSAttach from
    ''' DBPath\SAttachSave\&lt;DataNo&gt;\&lt;name&gt;. It acts only when SAttachFileCount from
    ''' session is above zero, so the placeholder entry is never sent as a file name. The download
    ''' is logged before the file is written.
    ''' </summary>
    Protected Sub ButtonAttachSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAttachSave.Click
        Dim Dir As String
        Dim SaveFileName As String
        Dim ExtName As String
        Dim BaseName As String
        Dim Len As Integer
        Dim k As Integer
        Dim ExtPoint As Integer
        Dim Targetnum As Integer
        Dim KeyCode As String
        Dim KeyDate As Date
        Dim BaseDir As String

        With Master
            .SAttachFileCount = CInt(Session("SAttachFileCount"))
            If .SAttachFileCount > 0 Then
                .SAttachFileTBL = CType(Session("SAttachFile"), MP.AttachFile_STR())

                KeyCode = CStr(Session("DBKey1"))
                KeyDate = CDate(Session("DBKey2"))

                .CommonPrep(.cn3, .cmd3, .dr3, KeyCode, KeyDate, "4025")

                .ReadDataInfoTBL = CType(Session("ReceiveInfo"), MP.ReadDataInfo_STR())
                Targetnum = CInt(Session("ReadTarget"))
                Dir = .ReadDataInfoTBL(Targetnum).DataNo.ToString
                SaveFileName = DDLSAttach.SelectedItem.Text

                .LogWk(1) = CStr(.ReadDataInfoTBL(Targetnum).DataNo)
                .LogWk(2) = .ReadDataInfoTBL(Targetnum).Subject
                .LogWk(3) = SaveFileName
                .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 14, "4002", 3, .LogWk, "4102")

                Response.ContentType = "application/octet-stream"

                ' Scans from the end for the last dot to split name and extension; e.g.
                ' "report.v2.pdf" (length 13) meets the dot at position 10 when k = 4, so ExtPoint
                ' = 9, BaseName = "report.v2" and ExtName = ".pdf". A name without a dot, or whose
                ' only dot is the first character, gives ExtPoint 0 and is sent whole as BaseName.
                Len = SaveFileName.Length
                ExtPoint = 0
                For k = 1 To Len
                    If Mid(SaveFileName, Len - k + 1, 1) = "." Then
                        ExtPoint = Len - k
                        Exit For
                    End If
                Next
                If ExtPoint > 0 Then
                    BaseName = Mid(SaveFileName, 1, ExtPoint)
                    ExtName = Mid(SaveFileName, ExtPoint + 1, Len - ExtPoint)
                Else
                    BaseName = SaveFileName
                    ExtName = ""
                End If
                ' BaseDir is the item's own folder; the file is written only when the resolved
                ' full path of the selected name lies under it.
                BaseDir = CStr(Session("DBPath") & "\SAttachSave\" & Dir)
                SaveFileName = CStr(Session("DBPath") & "\SAttachSave\" & Dir & "\" & SaveFileName)
                Try
                    If IsInsideFolder(BaseDir, SaveFileName) Then
                        ' Only the base name is URL-encoded, so non-ASCII names survive in the
                        ' header while the extension is appended as is. SuppressContent and
                        ' Response.End keep page markup from following the file bytes; if writing
                        ' fails, e.g. for a missing file, the empty Catch discards the error and
                        ' no download is sent.
                        Response.AddHeader("Content-Disposition", "attachment; filename=" & HttpUtility.UrlEncode(BaseName) & ExtName)
                        Response.WriteFile(SaveFileName)
                        Response.Flush()
                        Response.SuppressContent = True
                        Response.End()
                    End If
                Catch ex As Exception
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Resolves both paths with Path.GetFullPath, which collapses "." and ".." segments, and
    ''' requires the file path to start with the base folder plus one trailing separator, ignoring
    ''' case. E.g. base ...\SAttachSave\12 becomes ...\SAttachSave\12\; a file resolving to
    ''' ...\SAttachSave\120\a.txt or ...\SAttachSave\13\a.txt is rejected, while
    ''' ...\SAttachSave\12\a.txt passes. TrimEnd avoids a doubled separator when BaseDir already
    ''' ends with one; invalid path characters make GetFullPath throw into the callers' Try blocks.
    ''' </summary>
    Private Function IsInsideFolder(ByVal BaseDir As String, ByVal FilePath As String) As Boolean
        Dim BaseFull As String = System.IO.Path.GetFullPath(BaseDir).TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        Dim FileFull As String = System.IO.Path.GetFullPath(FilePath)
        Return FileFull.StartsWith(BaseFull, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Same steps as ButtonAttachSave_Click for reply-side attachments: count and table come from
    ''' RAttachFileCount and RAttachFile, the folder is RAttachSave, and CommonPrep and the log use
    ''' their own codes. A change to the name splitting or the path check belongs in both handlers.
    ''' </summary>
    Protected Sub ButtonRAttachSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRAttachSave.Click
        Dim Dir As String
        Dim SaveFileName As String
        Dim ExtName As String
        Dim BaseName As String
        Dim Len As Integer
        Dim k As Integer
        Dim ExtPoint As Integer
        Dim Targetnum As Integer
        Dim KeyCode As String
        Dim KeyDate As Date
        Dim BaseDir As String

        With Master
            .RAttachFileCount = CInt(Session("RAttachFileCount"))
            If .RAttachFileCount > 0 Then
                .RAttachFileTBL = CType(Session("RAttachFile"), MP.AttachFile_STR())

                KeyCode = CStr(Session("DBKey1"))
                KeyDate = CDate(Session("DBKey2"))

                .CommonPrep(.cn3, .cmd3, .dr3, KeyCode, KeyDate, "4026")

                .ReadDataInfoTBL = CType(Session("ReceiveInfo"), MP.ReadDataInfo_STR())
                Targetnum = CInt(Session("ReadTarget"))
                Dir = .ReadDataInfoTBL(Targetnum).DataNo.ToString
                SaveFileName = DDLRAttach.SelectedItem.Text

                .LogWk(1) = CStr(.ReadDataInfoTBL(Targetnum).DataNo)
                .LogWk(2) = .ReadDataInfoTBL(Targetnum).Subject
                .LogWk(3) = SaveFileName
                .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 15, "4003", 3, .LogWk, "4103")

                Response.ContentType = "application/octet-stream"

                Len = SaveFileName.Length
                ExtPoint = 0
                For k = 1 To Len
                    If Mid(SaveFileName, Len - k + 1, 1) = "." Then
                        ExtPoint = Len - k
                        Exit For
                    End If
                Next
                If ExtPoint > 0 Then
                    BaseName = Mid(SaveFileName, 1, ExtPoint)
                    ExtName = Mid(SaveFileName, ExtPoint + 1, Len - ExtPoint)
                Else
                    BaseName = SaveFileName
                    ExtName = ""
                End If
                BaseDir = CStr(Session("DBPath") & "\RAttachSave\" & Dir)
                SaveFileName = CStr(Session("DBPath") & "\RAttachSave\" & Dir & "\" & SaveFileName)
                Try
                    If IsInsideFolder(BaseDir, SaveFileName) Then
                        Response.AddHeader("Content-Disposition", "attachment; filename=" & HttpUtility.UrlEncode(BaseName) & ExtName)
                        Response.WriteFile(SaveFileName)
                        Response.Flush()
                        Response.SuppressContent = True
                        Response.End()
                    End If
                Catch ex As Exception
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' ReadDataInfoTBL is not reloaded here; it relies on Page_Load having filled it earlier in the
    ''' same request. ReadTargetWk is a String used as an array index, which Option Strict Off
    ''' converts implicitly. Before anything is written, the user named by the entry's UID is looked
    ''' up: an EMsg of "0" or a closed account shows Msg3060 and locks the page, and other listed
    ''' codes log out.
    ''' </summary>
    Protected Sub ButtonResponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResponse.Click
        Dim ReadTargetWk As String
        Dim EMsg As String
        Dim UserInfoWk As MP.UserInfo_STR
        Dim KeyCode As String
        Dim KeyDate As Date

        KeyCode = CStr(Session("DBKey1"))
        KeyDate = CDate(Session("DBKey2"))

        With Master
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)
            .CommonPrep(.cn3, .cmd3, .dr3, KeyCode, KeyDate, "4010")
            .ResponseDone = False
            ReadTargetWk = CStr(Session("ReadTarget"))
            '返信者の処理権限チェック

            EMsg = ""
            UserInfoWk = New MP.UserInfo_STR
            .SelfUserInfoGet(.cn3, .cmd3, .dr3, .ReadDataInfoTBL(ReadTargetWk).UID, UserInfoWk, EMsg)
            ' After ButtonOnOff(False) every control stays disabled until ButtonOK is pressed;
            ' Session("ResponseDone") is not written on this path, so ButtonOK acts on whatever
            ' value it already holds.
            If EMsg = "0" Or (EMsg = ("") And UserInfoWk.CloseMark = True) Then
                lblResDone.Text = Session("Msg3060")
                lblResDone.ForeColor = Color.Red
                lblResDone.Visible = True
                ButtonOK.Visible = True
                ButtonOnOff(False)
                Exit Sub
            End If
            If EMsg <> "" And EMsg <> "0" Then
                Select Case EMsg
                    Case "2010"
                        Session("EMsg") = (Session("Msg2010") & "(" & "4027" & ")")
                    Case "2011"
                        Session("EMsg") = (Session("Msg2011") & "(" & "4027" & ")")
                    Case "2012"
                        Session("EMsg") = (Session("Msg2012") & "(" & "4027" & ")")
                    Case "2013"
                        Session("EMsg") = (Session("Msg2013") & "(" & "4027" & ")")
                End Select
                .Logout(.cn4, .cmd4, .dr4, KeyCode, KeyDate, EMsg)
                Response.Redirect("OtherError.aspx")
            End If

            ' Flag 1 requires non-empty text. Flag 2 with pending files writes with attachments;
            ' with none it refuses when ResAttachNeed is "Y", refuses empty text, and otherwise
            ' writes the text alone through ResWrite(True, ...), reporting Msg3052 in red. Flag 0
            ' does nothing, its button being hidden. The entry gets the message and date before
            ' ResWrite, but Response becomes True only when ResWrite succeeds.
            Select Case .ReadDataInfoTBL(ReadTargetWk).ResponseFlag
                Case 0
                Case 1
                    If txtResponse.Text = "" Then
                        lblResDone.Text = Session("Msg3051")
                        lblResDone.ForeColor = Color.Red
                    Else
                        .ReadDataInfoTBL(ReadTargetWk).ResponseMessage = txtResponse.Text
                        .ReadDataInfoTBL(ReadTargetWk).ResponseDate = Now
                        If ResWrite(False, ReadTargetWk, KeyCode, KeyDate) Then
                            .ReadDataInfoTBL(ReadTargetWk).Response = True
                            lblResDone.Text = Session("Msg3050")
                            lblResDone.ForeColor = Color.Black
                            .ResponseDone = True
                        Else
                            lblResDone.Text = Session("MsgE003")
                            lblResDone.ForeColor = Color.Red
                        End If
                    End If
                    lblResDone.Visible = True
                    ButtonOK.Visible = True
                    ' The outcome goes to session because ButtonOK_Click runs in a later request
                    ' and returns to the list only when it is True.
                    Session("ResponseDone") = .ResponseDone
                    ButtonOnOff(False)
                Case 2
                    ' ResAttachCount is set from the session count so ResWrite and FileStoreToTemp
                    ' see the same number of pending files that the add and delete handlers
                    ' recorded.
                    .ResponseAttachFileCount = CInt(Session("ResponseAttachFileCount"))
                    .ResAttachCount = .ResponseAttachFileCount
                    If .ResponseAttachFileCount > 0 Then
                        .ReadDataInfoTBL(ReadTargetWk).ResponseMessage = txtResponse.Text
                        .ReadDataInfoTBL(ReadTargetWk).ResponseDate = Now
                        If ResWrite(True, ReadTargetWk, KeyCode, KeyDate) Then
                            .ReadDataInfoTBL(ReadTargetWk).Response = True
                            lblResDone.Text = Session("Msg3050")
                            lblResDone.ForeColor = Color.Black
                            .ResponseDone = True
                        Else
                            lblResDone.Text = Session("MsgE003")
                            lblResDone.ForeColor = Color.Red
                        End If
                    Else
                        If Session("ResAttachNeed") = "Y" Then
                            lblResDone.Text = Session("Msg3053")
                            lblResDone.ForeColor = Color.Red
                        ElseIf txtResponse.Text = "" Then
                            lblResDone.Text = Session("Msg3051")
                            lblResDone.ForeColor = Color.Red
                        Else
                            .ReadDataInfoTBL(ReadTargetWk).ResponseMessage = txtResponse.Text
                            .ReadDataInfoTBL(ReadTargetWk).ResponseDate = Now
                            If ResWrite(True, ReadTargetWk, KeyCode, KeyDate) Then
                                .ReadDataInfoTBL(ReadTargetWk).Response = True
                                lblResDone.Text = Session("Msg3052")
                                lblResDone.ForeColor = Color.Red
                                .ResponseDone = True
                            Else
                                lblResDone.Text = Session("MsgE003")
                                lblResDone.ForeColor = Color.Red
                            End If
                        End If
                    End If
                    lblResDone.Visible = True
                    Session("ResponseDone") = .ResponseDone
                    ButtonOK.Visible = True
                    ButtonOnOff(False)
            End Select
        End With
    End Sub

    '返信データ書き込み⇒True　書体込み異常または不要⇒ False
    Private Function ResWrite(ByVal Sw As Boolean, ByVal ReadTarget As Integer, ByVal UID As String, ByVal LoginTime As Date) As Boolean
        '  Sw ⇒　True 添付あり返信    False 添付なし返信
        Dim ReadDataNo As Integer
        ' ResCount first holds how many reply records exist for this data number and UID, and is
        ' later reused for the number of the old reply's attachment records.
        Dim ResCount As Integer
        Dim i As Integer
        Dim j As Integer
        ' ResponseNoWk starts at 0 and is set by ResFileAdd only when attachments are written;
        ' whatever it holds at the end is stored as the entry's ResponseNo.
        Dim ResponseNoWk As Integer
        Dim EMsg As String
        Dim Dir As String       'ResAttach Data Storage Dir

        ' Starts False so every early Exit Function reports failure; True is set only after the
        ' connection is closed and the reply logged. Flow: open VelvoMex4 on cn3, look for an
        ' existing reply by data number and UID, then either insert a new one or delete the old
        ' reply and its attachment records and insert again, both branches ending in ResFileAdd.
        ResWrite = False

        ' Temporary upload folder under DBPath\ResAttachFile, named from the current time as a
        ' four-digit year and two-digit month, day, hour, minute and second, then an underscore
        ' and the UID. Files are saved here first and copied to a folder named by the ResponseNo
        ' only after the reply record exists.
        Dir = CStr(Session("DBPath") & "\ResAttachFile\" & Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & _
            Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00") & "_" & UID)
        EMsg = ""

        With Master
            '書込処理
            'CALL データベースオープン
            If Not .DBOpen(.cn3, "VelvoMex4") Then
                Session("EMsg") = Session("Msg3009") & "(" & "4015" & ")"
                .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                Response.Redirect("OtherError.aspx")
            Else
                'CALL 返信情報存在ガード処理
                ReadDataNo = .ReadDataInfoTBL(ReadTarget).DataNo
                ' Puts the number of this user's replies to the item in ResCount. The update
                ' branch later uses ResponseInfoWk.ResponseNo and ResponseAttachCount without
                ' setting them, so they have to carry the existing reply's values from this
                ' lookup.
                .ResponseInfoGetByDataNoAndUIDNoOpen(.cn3, .cmd3, .dr3, ReadDataNo, UID, ResCount, EMsg)
                If EMsg <> "" Then
                    .DBClose(.cn3)
                    Select Case EMsg
                        Case "3010"
                            Session("EMsg") = (Session("Msg3010") & "(" & "4015" & ")")
                        Case "3011"
                            Session("EMsg") = (Session("Msg3011") & "(" & "4015" & ")")
                    End Select
                    .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                    Response.Redirect("OtherError.aspx")
                Else
                    ' New reply: ResponseInfoWk is filled field by field, and with Sw False the
                    ' attachment count is forced to 0 even when files are pending. If files must
                    ' be stored and FileStoreToTemp fails, the temp folder is deleted and the
                    ' function returns False.
                    If ResCount = 0 Then
                        'CALL 返信添付ファイル登録処理
                        .ResponseInfoWk.DataNo = ReadDataNo
                        .ResponseInfoWk.UID = UID
                        .ResponseInfoWk.Name = .UserInfo.Name
                        .ResponseInfoWk.ResponseDate = Now
                        .ResponseInfoWk.ResponseMessage = txtResponse.Text
                        .ResponseInfoWk.MailRequest_Reserve = False
                        .ResponseInfoWk.ConfirmFlag_Reserve = False
                        If Not Sw Then
                            .ResponseInfoWk.ResponseAttachCount = 0
                        Else
                            If .ResponseAttachFileCount > 0 Then
                                .ResponseInfoWk.ResponseAttachCount = .ResponseAttachFileCount
                            Else
                                .ResponseInfoWk.ResponseAttachCount = 0
                            End If
                        End If
                        If .ResponseInfoWk.ResponseAttachCount > 0 AndAlso Not FileStoreToTemp(Dir) Then
                            .DeleteDirectory(Dir)
                            If Not .DBClose(.cn3) Then
                                Session("EMsg") = (Session("Msg3012") & "(" & "4017" & ")")
                                .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                                Response.Redirect("OtherError.aspx")
                                Exit Function
                            End If
                            Exit Function
                        Else
                            ResFileAdd(Sw, UID, ReadDataNo, LoginTime, Dir, ResponseNoWk)
                        End If
                    Else
                        '返信情報更新処理
                        'CALL 返信添付ファイル削除処理

                        If .ResAttachCount > 0 AndAlso Not FileStoreToTemp(Dir) Then
                            .DeleteDirectory(Dir)
                            If Not .DBClose(.cn3) Then
                                Session("EMsg") = (Session("Msg3012") & "(" & "4018" & ")")
                                .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                                Response.Redirect("OtherError.aspx")
                                Exit Function
                            End If
                            Exit Function
                        End If

                        ' When the old reply had attachments, their records are listed into
                        ' ResponseAttachFileTempTBL with the count in ResCount, and the stored
                        ' folder ResAttachFile\<old ResponseNo> is removed before the records
                        ' themselves.
                        If .ResponseInfoWk.ResponseAttachCount > 0 Then
                            '旧返信情報内添付ファイル情報の読み込み
                            .ResponseAttachFileGetbyResponseNoNoOpen(.cn3, .cmd3, .dr3, .ResponseInfoWk.ResponseNo, ResCount, EMsg)
                            If EMsg <> "" Then
                                .DeleteDirectory(Dir)
                                .DBClose(.cn3)
                                Select Case EMsg
                                    Case "3010"
                                        Session("EMsg") = (Session("Msg3010") & "(" & "4019" & ")")
                                    Case "3011"
                                        Session("EMsg") = (Session("Msg3011") & "(" & "4019" & ")")
                                End Select
                                .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                                Response.Redirect("OtherError.aspx")
                                Exit Function
                            Else 'レアレスポンスディレクトリ削除
                                If ResCount > 0 AndAlso Directory.Exists(CStr(Session("DBPath") & "\ResAttachFile\" & .ResponseInfoWk.ResponseNo.ToString)) Then
                                    .DeleteDirectory(CStr(Session("DBPath") & "\ResAttachFile\" & (.ResponseInfoWk.ResponseNo.ToString)))
                                End If
                            End If

                            '旧返信情報内添付ファイル情報の削除
                            If ResCount > 0 Then
                                ' Each old attachment record is deleted by its ResponseAttachNo
                                ' from ResponseAttachFileTempTBL(1..ResCount); a failure deletes
                                ' the temp folder, closes the connection and logs out.
                                For i = 1 To ResCount
                                    If Not _
                                        .RecordDelete(.cn3, .cmd3, .dr3, "VelvoMex4", "ResponseAttachFile", _
                                                      "ResponseAttachNo = " & .ResponseAttachFileTempTBL(i).ResponseAttachNo.ToString) _
                                     Then
                                        .DeleteDirectory(Dir)
                                        .DBClose(.cn3)
                                        Session("EMsg") = (Session("Msg3032") & "(" & "4020" & ")")
                                        .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                                        Response.Redirect("OtherError.aspx")
                                        Exit Function
                                    End If
                                Next
                            End If
                        End If
                        '旧返信情報の削除
                        If Not _
                            .RecordDelete(.cn3, .cmd3, .dr3, "VelvoMex4", "ResponseInfo", _
                                          "ResponseNo = " & .ResponseInfoWk.ResponseNo.ToString) _
                         Then
                            .DeleteDirectory(Dir)
                            .DBClose(.cn3)
                            Session("EMsg") = (Session("Msg3032") & "(" & "4020" & ")")
                            .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                            Response.Redirect("OtherError.aspx")
                            Exit Function
                        End If
                        '新返信情報に更新して追加
                        .ResponseInfoWk.ResponseDate = Now
                        ' The old ResponseInfo record has been deleted; ResponseInfoWk keeps its
                        ' other fields from the lookup and gets a fresh date, text and attachment
                        ' count before ResFileAdd inserts it again.
                        .ResponseInfoWk.ResponseMessage = txtResponse.Text
                        If Not Sw Then
                            .ResponseInfoWk.ResponseAttachCount = 0
                        Else
                            If .ResponseAttachFileCount > 0 Then
                                ' The count comes from ResAttachCount here, which
                                ' ButtonResponse_Click set equal to ResponseAttachFileCount just
                                ' before the call.
                                .ResponseInfoWk.ResponseAttachCount = .ResAttachCount
                            Else
                                .ResponseInfoWk.ResponseAttachCount = 0
                            End If
                        End If
                        'CALL 返信添付ファイル、返信情報登録処理
                        ResFileAdd(Sw, UID, ReadDataNo, LoginTime, Dir, ResponseNoWk)
                    End If
                    'CALL データベースクローズ
                    If Not .DBClose(.cn3) Then
                        Session("EMsg") = (Session("Msg3012") & "(" & "4015" & ")")
                        .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                        Response.Redirect("OtherError.aspx")
                        Exit Function
                    Else
                        ' Logging happens only after a successful close. With attachments LogWk(3)
                        ' lists their names joined by ", ", e.g. pending names a.pdf and b.xls
                        ' give "a.pdf, b.xls"; with Sw True and no files it stays empty.
                        .LogWk(1) = CStr(.ReadDataInfoTBL(ReadTarget).DataNo)
                        .LogWk(2) = .ReadDataInfoTBL(ReadTarget).Subject
                        If Not Sw Then
                            .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 16, "4004", 2, .LogWk, "4104")
                        Else
                            .LogWk(3) = ""
                            If .ResAttachCount > 0 Then
                                For j = 1 To .ResAttachCount
                                    .LogWk(3) = .LogWk(3) & .ResAttachPath(j).Name
                                    If j <> .ResAttachCount Then
                                        .LogWk(3) = .LogWk(3) & ", "
                                    End If
                                Next
                            End If
                            .LogSelectInsert(.UserInfo.UID, .UserInfo.Name, 17, "4005", 3, .LogWk, "4105")
                        End If
                        ' Storing the number lets Page_Load on a later visit load the reply's file
                        ' list by ResponseNo.
                        .ReadDataInfoTBL(ReadTarget).ResponseNo = ResponseNoWk
                        ResWrite = True
                    End If
                End If
            End If
        End With
    End Function

    '添付ファイルのワーク属性をもとに、該当する添付ファイルに入っている情報を一時ディレクトリに保存するメソッド
    Private Function FileStoreToTemp(ByVal Dir As String) As Boolean
        Dim afile As System.Web.UI.HtmlControls.HtmlInputFile
        Dim SavedFileName As String

        ' Returns True when nothing is pending or every control in ResAttachArray saved its posted
        ' file; the first exception returns False and the caller removes the folder with
        ' DeleteDirectory. Path.GetFileName keeps only the last part of the client-supplied name,
        ' so every file lands directly in Dir, and CreateDirectory does not fail when the folder
        ' already exists.
        FileStoreToTemp = False
        With Master
            If .ResAttachCount > 0 Then

                Directory.CreateDirectory(Dir)
                For Each afile In .ResAttachArray
                    Try
                        SavedFileName = System.IO.Path.GetFileName(afile.PostedFile.FileName)
                        afile.PostedFile.SaveAs(Dir + "\" + SavedFileName)
                    Catch ex As Exception
                        Exit Function
                    End Try
                Next
            End If
        End With
        FileStoreToTemp = True

    End Function


    'CALL 返信添付ファイル登録処理
    Private Sub ResFileAdd(ByVal Sw As Boolean, ByVal UID As String, ByVal DataNo As Integer, _
    ByVal LoginTime As Date, ByVal Dir As String, ByRef NewResponseNo As Integer)

        'CALL 返信添付ファイル登録処理
        Dim i As Integer
        Dim KeyCode As String
        Dim HitCount As Integer
        Dim ReadCount As Integer
        Dim EMsg As String
        Dim ReadData As MP.DataInfo_STR     '参照データワーク
        Dim UserInfoWk As MP.UserInfo_STR   '依頼者情報取り出しワーク
        Dim DataNoWk As Integer
        Dim KeyFields As String
        Dim KeyValues As String

        ' Inserts ResponseInfoWk through the already open cn3, then, for attachment replies,
        ' re-reads the reply to learn its ResponseNo, copies the temp folder to
        ' DBPath\ResAttachFile\<ResponseNo> and inserts one ResponseAttachFile record per
        ' ResAttachPath entry. Last, when ControlInfo.MailNotice is on, it may queue a
        ' notification row. Every failure closes what is open, logs out and redirects, so control
        ' returns to ResWrite only on success.
        EMsg = ""
        With Master

            'CALL 返信情報書込み処理
            .ResponseInfoPutNoOpen(.cn3, .cmd3, .dr3, .ResponseInfoWk, EMsg)
            If EMsg <> "" Then
                If Sw And .ResponseInfoWk.ResponseAttachCount > 0 Then
                    .DeleteDirectory(Dir)
                End If
                .DBClose(.cn3)
                Session("EMsg") = (Session("Msg3054") & "(" & "4016" & ")")
                .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                Response.Redirect("OtherError.aspx")
            End If

            '登録レコードの返信Ｎｏの取得　
            '添付ありのときには添付ファイル登録にも必要
            If Sw And .ResponseInfoWk.ResponseAttachCount > 0 Then
                .ResponseInfoGetByDataNoAndUIDNoOpen(.cn3, .cmd3, .dr3, DataNo, UID, HitCount, EMsg)
                If EMsg <> "" Then
                    If Sw And .ResponseInfoWk.ResponseAttachCount > 0 Then
                        .DeleteDirectory(Dir)
                    End If
                    .DBClose(.cn3)
                    Session("EMsg") = (Session("Msg3054") & "(" & "4021" & ")")
                    .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                    Response.Redirect("OtherError.aspx")
                End If
                ' NewResponseNo is ByRef and hands ResWrite the ResponseNo left in ResponseInfoWk
                ' by the lookup just made; the permanent folder is named after the same number.
                NewResponseNo = .ResponseInfoWk.ResponseNo
                .CopyDirectory(Dir, CStr(Session("DBPath") & "\ResAttachFile\" & .ResponseInfoWk.ResponseNo.ToString))
                ' Record i takes its FName from ResAttachPath(i).Name, the name the add handler
                ' cut from the client path. On a failure only the ResponseNo folder is deleted
                ' before logging out.
                For i = 1 To .ResponseInfoWk.ResponseAttachCount
                    .ResponseAttachFileWk.ResponseNo = .ResponseInfoWk.ResponseNo
                    .ResponseAttachFileWk.FName = .ResAttachPath(i).Name
                    .ResponseAttachFilePutNoOpen(.cn3, .cmd3, .dr3, .ResponseAttachFileWk, EMsg)
                    If EMsg <> "" Then
                        If Sw And .ResponseInfoWk.ResponseAttachCount > 0 Then
                            .DeleteDirectory(CStr(Session("DBPath") & "\ResAttachFile\" & .ResponseInfoWk.ResponseNo.ToString))
                        End If
                        .DBClose(.cn3)
                        Session("EMsg") = (Session("Msg3055") & "(" & "4022" & ")")
                        .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                        Response.Redirect("OtherError.aspx")
                    End If
                Next
            End If
            'CALL メール通知処理（返信メール）　メール通知が必要
            If .ControlInfo.MailNotice Then
                ' Re-reads the original data record on a separate connection (cn5 on VelvoMex3)
                ' with the filter "DataNo = n", e.g. data number 57 gives "DataNo = 57", to get
                ' its UID, subject, reading period and mail flags.
                ReadData = New MP.DataInfo_STR
                DataNoWk = .ResponseInfoWk.DataNo
                If Not .DBOpen(.cn5, "VelvoMex3") Then
                    .DBClose(.cn3)
                    Session("EMsg") = (Session("Msg3001") & "(" & "4106" & ")")
                    .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                    Response.Redirect("OtherError.aspx")
                End If
                KeyCode = "DataNo" & " = " & DataNoWk.ToString
                .DataInfoReRead(.cn5, .cmd5, .dr5, ReadData, ReadCount, KeyCode, EMsg)
                If EMsg <> "" Then
                    .DBClose(.cn3)
                    .DBClose(.cn5)
                    Session("EMsg") = (Session("Msg3002") & "(" & "4106" & ")")
                    .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                    Response.Redirect("OtherError.aspx")
                End If
                If Not .DBClose(.cn5) Then
                    .DBClose(.cn3)
                    Session("EMsg") = (Session("Msg3003") & "(" & "4106" & ")")
                    .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                    Response.Redirect("OtherError.aspx")
                End If
                UserInfoWk = New MP.UserInfo_STR
                ' Looks up the user named by ReadData.UID to get the reply address RAddr checked
                ' below.
                .SelfUserInfoGet(.cn5, .cmd5, .dr5, ReadData.UID, UserInfoWk, EMsg)
                If EMsg <> "" Then
                    If Sw And .ResponseInfoWk.ResponseAttachCount > 0 Then
                        .DeleteDirectory(CStr(Session("DBPath") & "\ResAttachFile\" & .ResponseInfoWk.ResponseNo.ToString))
                    End If
                    .DBClose(.cn3)
                    Select Case EMsg
                        Case "2010"
                            Session("EMsg") = (Session("Msg2010") & "(" & "4106" & ")")
                        Case "3011"
                            Session("EMsg") = (Session("Msg2011") & "(" & "4106" & ")")
                        Case "2012"
                            Session("EMsg") = (Session("Msg2012") & "(" & "4106" & ")")
                        Case "2013"
                            Session("EMsg") = (Session("Msg2013") & "(" & "4106" & ")")
                    End Select
                    .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                    Response.Redirect("OtherError.aspx")
                End If
                ' A queue row is written only when the item asked for mail on reply, that user has
                ' a non-empty RAddr and the item's ResponseFlag is not 0. Nothing is mailed here:
                ' MailSendFields and MailSendValues build matching field and value lists from
                ' MailRequest_Data, which are inserted as one MailQueue row through cn6 on
                ' VelvoMex8.
                If ReadData.MailResRequest And _
                   UserInfoWk.RAddr <> "" And _
                   ReadData.ResponseFlag <> 0 Then
                    If Not .DBOpen(.cn6, "VelvoMex8") Then
                        .DBClose(.cn6)
                        Session("EMsg") = (Session("Msg3056") & "(" & "4106" & ")")
                        .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                        Response.Redirect("OtherError.aspx")
                    End If
                    .MailRequest_Data.Kind = .MailResponse
                    .MailRequest_Data.Sender = CStr(Session("UName"))
                    .MailRequest_Data.Subject = ReadData.Subject
                    .MailRequest_Data.SDate = ReadData.SRead
                    .MailRequest_Data.EDate = ReadData.ERead
                    .MailRequest_Data.RAddr = UserInfoWk.RAddr
                    .MailRequest_Data.DataNo = ReadData.DataNo

                    KeyFields = ""
                    .MailSendFields(KeyFields)
                    KeyValues = ""
                    .MailSendValues(.MailRequest_Data, KeyValues)
                    If Not .RecordInsert(.cn6, .cmd6, .dr6, "VelvoMex8", "MailQueue", KeyFields, KeyValues) Then
                        .DBClose(.cn6)
                        Session("EMsg") = (Session("Msg3057") & "(" & "4106" & ")")
                        .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                        Response.Redirect("OtherError.aspx")
                    End If
                    If Not .DBClose(.cn6) Then
                        Session("EMsg") = (Session("Msg3058") & "(" & "4106" & ")")
                        .Logout(.cn4, .cmd4, .dr4, UID, LoginTime, EMsg)
                        Response.Redirect("OtherError.aspx")
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Enables or disables the page's input controls together while a result message waits for
    ''' ButtonOK. Download controls are touched only when the entry has those attachments and
    ''' reply-attachment controls only when ResponseFlag is 2, matching the visibility set in
    ''' Page_Load; the text box, send button and both copies of the return and logout buttons always
    ''' follow Sw.
    ''' </summary>
    Private Sub ButtonOnOff(ByVal Sw As Boolean)
        Dim ReadTargetWk As String
        ReadTargetWk = CStr(Session("ReadTarget"))
        With Master
            If .ReadDataInfoTBL(ReadTargetWk).AttachCount > 0 Then
                ButtonAttachSave.Enabled = Sw
                DDLSAttach.Enabled = Sw
            End If
            If .ReadDataInfoTBL(ReadTargetWk).RAttachCount > 0 Then
                ButtonRAttachSave.Enabled = Sw
                DDLRAttach.Enabled = Sw
            End If
            If .ReadDataInfoTBL(ReadTargetWk).ResponseFlag = 2 Then
                ButtonResAttach.Enabled = Sw
                ButtonResAttachDel.Enabled = Sw
                DDLResAttach.Enabled = Sw
            End If
            txtResponse.Enabled = Sw
            ButtonResponse.Enabled = Sw
            ButtonReturn.Enabled = Sw
            ButtonLogout.Enabled = Sw
            ButtonReturn2.Enabled = Sw
            ButtonLogOut2.Enabled = Sw
        End With
    End Sub

    ''' <summary>
    ''' Dismisses the result message and re-enables the controls. When the stored ResponseDone is
    ''' True the page goes straight back to the list through ReturnProcess; a missing session value
    ''' converts to False, so the user stays on the page.
    ''' </summary>
    Protected Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        lblResDone.Visible = False
        ButtonOnOff(True)
        ButtonOK.Visible = False
        With Master
            .ResponseDone = CType((Session("ResponseDone")), Boolean)
            If .ResponseDone = True Then
                ReturnProcess()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds the file chosen in FileResAttach to the pending reply attachments. A file is ignored
    ''' when its full client path or its file name matches an entry already pending. ResAttachPath
    ''' is 1-based and grows by one, and ResAttachArray, the dropdown and ResponseAttachFileCount
    ''' are updated in the same order, so table index i matches list and dropdown position i-1. Any
    ''' exception is discarded by the empty Catch.
    ''' </summary>
    Protected Sub ButtonResAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResAttach.Click
        Dim Wk As String
        Dim i As Integer
        Dim j As Integer
        Dim Len As Integer
        Dim Start As Integer

        Try
            If FileResAttach.Value <> "" Then 'とりあえず形式的チェック
                '該当返信情報内の添付ファイル抹消（これから新規に追加するＤＢレコードに関係）
                With Master
                    If .ResponseAttachFileCount > 0 Then
                        .ResAttachCount = .ResponseAttachFileCount
                        For i = 1 To .ResAttachCount
                            If .ResAttachPath(i).FullPath = FileResAttach.Value Then
                                Exit Sub
                            End If
                            ' Takes the part after the last backslash; e.g. "C:\work\plan.xlsx"
                            ' (length 17) meets "\" at position 8 when j = 10, so Start = 9 and Wk
                            ' = "plan.xlsx". A value without a backslash keeps Start = 1 and is
                            ' used whole.
                            Len = FileResAttach.Value.Length
                            Start = 1
                            For j = 1 To Len
                                If Mid(FileResAttach.Value, Len - j + 1, 1) = "\" Then
                                    Start = Len - j + 2
                                    Exit For
                                End If
                            Next
                            Wk = Mid(FileResAttach.Value, Start, Len - Start + 1)
                            If .ResAttachPath(i).Name = Wk Then
                                Exit Sub
                            End If
                        Next
                    End If
                    .ResAttachCount = .ResAttachCount + 1
                    ' ReDim without Preserve on the first add discards any leftover table; later
                    ' adds keep earlier entries. Index 0 is left unused.
                    If .ResAttachCount = 1 Then
                        ReDim .ResAttachPath(.ResAttachCount)
                    Else
                        ReDim Preserve .ResAttachPath(.ResAttachCount)
                    End If
                    .ResAttachPath(.ResAttachCount).FullPath = FileResAttach.Value
                    Len = FileResAttach.Value.Length
                    Start = 1
                    For i = 1 To Len
                        If Mid(FileResAttach.Value, Len - i + 1, 1) = "\" Then
                            Start = Len - i + 2
                            Exit For
                        End If
                    Next
                    .ResAttachPath(.ResAttachCount).Name = Mid(FileResAttach.Value, Start, Len - Start + 1)
                    .ResAttachArray.Add(FileResAttach)
                    DDLResAttach.Items.Add(Master.ResAttachPath(.ResAttachCount).FullPath)
                    .ResponseAttachFileCount = .ResAttachCount
                    SessionSave()

                End With
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Removes the file selected in DDLResAttach from all three pending stores. The ArrayList is
    ''' trimmed at the dropdown's zero-based SelectedIndex, which lines up because both were
    ''' appended together. ResAttachPath is compacted by copying each entry whose FullPath differs
    ''' from the selected text down to slot j; e.g. A, B, C with B selected become A, C and the
    ''' table shrinks to index 2. Full paths are unique because the add handler refuses repeats, so
    ''' Items.Remove by text drops exactly that item.
    ''' </summary>
    Protected Sub ButtonResAttachDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResAttachDel.Click
        Dim FileNameWk As String
        Dim i As Integer
        Dim j As Integer
        With Master
            .ResAttachCount = .ResponseAttachFileCount
            ' With nothing pending the handler stops before RemoveAt could receive a SelectedIndex
            ' of -1 from an empty dropdown.
            If .ResAttachCount <= 0 Then
                Exit Sub
            End If
            .ResAttachArray.RemoveAt(DDLResAttach.SelectedIndex)
            FileNameWk = DDLResAttach.SelectedItem.Text
            DDLResAttach.Items.Remove(FileNameWk)
            j = 0
            For i = 1 To .ResAttachCount
                If .ResAttachPath(i).FullPath <> FileNameWk Then
                    j = j + 1
                    .ResAttachPath(j) = .ResAttachPath(i)
                End If
            Next
            ReDim Preserve .ResAttachPath(j)
            .ResAttachCount = j
            .ResponseAttachFileCount = .ResAttachCount
            '各種事前選択ファイルのセッション管理
            SessionSave()

        End With
    End Sub

    ''' <summary>
    ''' When ControlInfo.LogLoginout is set, first writes a log record with code "2002" and the UID,
    ''' name and SCode of UserInfo, which Page_Load loaded this request; a log failure redirects to
    ''' the error page before Logout is tried. Master.Logout then runs with the UID and DBKey2, and
    ''' the user goes to VelvoMexLogout.aspx on success or to the error page otherwise.
    ''' </summary>
    Protected Sub ButtonLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogout.Click
        Dim UID As String
        Dim KeyDate As Date
        Dim EMsg As String = ""

        With Master
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)
            If .ControlInfo.LogLoginout Then
                .LogWkClear(.LogFile)
                .LogFile.LogDate = Now
                .LogFile.LogCode = "2002"
                .LogFile.UID = .UserInfo.UID
                .LogFile.Name = .UserInfo.Name
                .LogFile.LogData1 = .UserInfo.SCode
                EMsg = ""
                Master.LogSelectWrite(.cn2, .cmd2, .dr2, .ControlInfo, 1, .LogFile, EMsg)
                If EMsg <> "" Then
                    Select Case EMsg
                        Case "2020"
                            Session("EMsg") = (Session("Msg2020") & "(" & "4024" & ")")
                        Case "2021"
                            Session("EMsg") = (Session("Msg2021") & "(" & "4024" & ")")
                        Case "2022"
                            Session("EMsg") = (Session("Msg2022") & "(" & "4024" & ")")
                    End Select
                    Response.Redirect("OtherError.aspx")
                End If
            End If

            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)
            UID = .UserInfo.UID
            KeyDate = CDate(Session("DBKey2"))
            .Logout(.cn3, .cmd3, .dr3, UID, KeyDate, EMsg)
            If EMsg <> "" Then
                Select Case EMsg
                    Case "2014"
                        Session("EMsg") = (Session("Msg2014") & "(" & "4023" & ")")
                    Case "2019"
                        Session("EMsg") = (Session("Msg2019") & "(" & "4023" & ")")
                    Case "2017"
                        Session("EMsg") = (Session("Msg2017") & "(" & "4023" & ")")
                End Select
                Response.Redirect("OtherError.aspx")
            Else
                Response.Redirect("VelvoMexLogout.aspx")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Delegates to TimerWatch; TimerInit is called only on the first load in Page_Load, so
    ''' TimerWatch works on state set up there.
    ''' </summary>
    Protected Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        With Master
            .TimerWatch()
        End With
    End Sub
    '各種事前選択ファイルのセッション管理
    Private Sub SessionSave()
        ' Copies the pending reply-attachment count, name table and upload-control list into
        ' session so the next postback can restore them, since the master page object is created
        ' anew on each request. A zero count stores Nothing for both lists.
        With Master
            Session("ResponseAttachFileCount") = .ResponseAttachFileCount
            If .ResponseAttachFileCount > 0 Then
                Session("ResAttachPath") = .ResAttachPath
                Session("ResAttachArray") = .ResAttachArray
            Else
                Session("ResAttachPath") = Nothing
                Session("ResAttachArray") = Nothing
            End If
        End With

    End Sub
    '各種事前選択ファイルのセッションからの復旧
    Private Sub SessionRecover()
        ' Counterpart of SessionSave, called by Page_Load on postbacks. With a zero count
        ' ResAttachArray is cleared in place instead of being replaced, so it has to exist on
        ' Master already at this point.
        With Master
            .ResponseAttachFileCount = CInt(Session("ResponseAttachFileCount"))
            If .ResponseAttachFileCount > 0 Then
                .ResAttachPath = CType(Session("ResAttachPath"), MP.AttachPick_STR())
                .ResAttachArray = CType(Session("ResAttachArray"), System.Collections.ArrayList)
            Else
                .ResAttachArray.Clear()
                Session("ResAttachArray") = Nothing
            End If
        End With

    End Sub

    ''' <summary>
    ''' ButtonLogOut2 and ButtonReturn2 are second copies of the logout and return buttons that
    ''' reuse the same handlers, which is why ButtonOnOff switches both copies.
    ''' </summary>
    Protected Sub ButtonLogOut2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLogOut2.Click
        Call ButtonLogout_Click(sender, e)
    End Sub

    Protected Sub ButtonReturn2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonReturn2.Click
        Call ButtonReturn_Click(sender, e)
    End Sub
End Class
