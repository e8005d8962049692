' Sets up and resets the application's databases, then hands off to registration. On load, the
' form reads DBPath from the app settings and counts the rows in ControlInfo. An empty table
' enables only the Init button; otherwise only Reg is enabled. Init fills the shared work records
' (ControlInfo, IndSectionInfo, UserInfo), turns them into field and value strings with SQLCreate,
' and opens, rebuilds and closes each database in turn over the one shared cn1/cmd1/dr1 set, so
' every DBOpen must be paired with a DBClose before the next database is opened. Any helper
' returning False stops the whole process at once with End.
Imports System.Configuration
Imports System.IO

Public Class FormVelvoMexInit
    ''' <summary>
    ''' End ends the process right away, without going through the normal form-closing path.
    ''' </summary>
    Private Sub ButtonEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnd.Click
        End
    End Sub

    Private Sub ButtonInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInit.Click
        Dim strFieldMlt As String
        Dim strValueMlt As String

        ' Init wipes tables and folders, so nothing happens until the user confirms.
        If MsgBox(MsgA, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' DoEvents lets the wait cursor show before the long synchronous run of database calls
        ' blocks the UI thread.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' The control record is reset and then filled, so ControlInfoValues sees only these
        ' values. The row is written with EvalCount 0 and EvalVersion True.
        ControlWkClear(ControlInfo)
        ControlInfo.EvalCount = 0
        ControlInfo.EvalVersion = True
        ControlInfo.RegName = "Eval"
        ControlInfo.LisenseInfo1 = "7431"
        ControlInfo.LisenseInfo2 = "7385"
        ControlInfo.LisenseInfo3 = "7283"
        ControlInfo.SuperPWD = "<SUPER_PASSWORD>"
        strValueMlt = ""
        SQLCreate.ControlInfoValues(strValueMlt)

        If Not DBOpen(cn1, "VelvoMex1", "4") Then
            End
        End If

        ' The control row is inserted with an empty field list, unlike the IndSectionInfo and
        ' UserInfo inserts further down, which pass a field list built by SQLCreate.
        If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", "", strValueMlt, "5") Then
            End
        End If

        If Not DBClose(cn1, "6") Then
            End
        End If
        ' cn1 was closed just above, so it can be reused for the next database; this
        ' close-then-open pattern repeats for VelvoMex3, 4, 5, 6 and 8.
        If Not DBOpen(cn1, "VelvoMex2", "10") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", "11") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", "12") Then
            End
        End If

        ' Two sections are seeded after the table is emptied, with codes "0000" and "X000".
        ' SectionWkClear runs before each one so no field carries over from the previous record.
        SectionWkClear(IndSectionInfo)
        IndSectionInfo.SCode = "0000"
        IndSectionInfo.Name = "Orphan"

        strFieldMlt = ""
        SQLCreate.IndSectionInfoFields(strFieldMlt)

        strValueMlt = ""
        SQLCreate.IndSectionInfoValues(strValueMlt)
        If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", strFieldMlt, strValueMlt, "13") Then
            End
        End If

        SectionWkClear(IndSectionInfo)
        IndSectionInfo.SCode = "X000"
        IndSectionInfo.Name = "Other1"

        strFieldMlt = ""
        SQLCreate.IndSectionInfoFields(strFieldMlt)

        strValueMlt = ""
        SQLCreate.IndSectionInfoValues(strValueMlt)
        If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", strFieldMlt, strValueMlt, "14") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", "15") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "16") Then
            End
        End If

        ' The seeded user gets SCode "0000", the same code as the first seeded section, so it
        ' belongs to a section that exists.
        UserWkClear(UserInfo)
        UserInfo.EntryDate = Now()
        UserInfo.UID = "000000"
        UserInfo.PWD = "VelvoMex"
        UserInfo.Name = "InitialAdmin"
        UserInfo.Kind = False
        UserInfo.SCode = "0000"

        strFieldMlt = ""
        SQLCreate.UserInfoFields(strFieldMlt)
        SQLCreate.UserinfoValues(strValueMlt)
        If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", strFieldMlt, strValueMlt, "17") Then
            End
        End If

        If Not DBClose(cn1, "18") Then
            End
        End If
        If Not DBOpen(cn1, "VelvoMex3", "19") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex3", "DataInfo", "20") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex3", "RAttachFile", "21") Then
            End
        End If
        If Not TableInit(cn1, cmd1, dr1, "VelvoMex3", "SAttachFile", "22") Then
            End
        End If

        ' The send and receive attachment folders are emptied together with their tables, so no
        ' stored file outlives its row.
        DeleteDirectory(DBPath & "\SAttachSave")
        DeleteDirectory(DBPath & "\RAttachSave")
        Directory.CreateDirectory(DBPath & "\SAttachSave")
        Directory.CreateDirectory(DBPath & "\RAttachSave")

        If Not DBClose(cn1, "23") Then
            End
        End If
        If Not DBOpen(cn1, "VelvoMex4", "24") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex4", "AddresseeInfo", "25") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex4", "ResponseAttachFile", "26") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex4", "ResponseInfo", "27") Then
            End
        End If

        DeleteDirectory(DBPath & "\ResAttachFile")
        Directory.CreateDirectory(DBPath & "\ResAttachFile")

        If Not DBClose(cn1, "28") Then
            End
        End If
        If Not DBOpen(cn1, "VelvoMex5", "29") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex5", "LogFile", "30") Then
            End
        End If

        If Not DBClose(cn1, "31") Then
            End
        End If

        If Not DBOpen(cn1, "VelvoMex6", "32") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex6", "UserWorkTable", "33") Then
            End
        End If

        If Not DBClose(cn1, "34") Then
            End
        End If

        If Not DBOpen(cn1, "VelvoMex8", "615") Then
            End
        End If

        If Not TableInit(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", "616") Then
            End
        End If
        If Not DBClose(cn1, "617") Then
            End
        End If

        ' CompactDB runs only after the last DBClose, when no connection is still open.
        If Not CompactDB("35") Then
            End
        End If

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        ' Each working folder follows the same rule: delete it if present, then create it empty,
        ' so every run ends with the same empty set of folders.
        If Directory.Exists(DBPath & "\CSV") = True Then
            DeleteDirectory(DBPath & "\CSV")
        End If
        Directory.CreateDirectory(DBPath & "\CSV")

        If Directory.Exists(DBPath & "\RAttachSave") = True Then
            DeleteDirectory(DBPath & "\RAttachSave")
        End If
        Directory.CreateDirectory(DBPath & "\RAttachSave")

        If Directory.Exists(DBPath & "\ResAttachFile") = True Then
            DeleteDirectory(DBPath & "\ResAttachFile")
        End If
        Directory.CreateDirectory(DBPath & "\ResAttachFile")

        If Directory.Exists(DBPath & "\SAttachSave") = True Then
            DeleteDirectory(DBPath & "\SAttachSave")
        End If
        Directory.CreateDirectory(DBPath & "\SAttachSave")

        If Directory.Exists(DBPath & "\SaveTemp") = True Then
            DeleteDirectory(DBPath & "\SaveTemp")
        End If
        Directory.CreateDirectory(DBPath & "\SaveTemp")

        ' The buttons are switched to the state that Load would now pick, because ControlInfo
        ' holds a row.
        MsgBox(MsgB, MsgBoxStyle.OkOnly, Title1)
        ButtonInit.Enabled = False
        ButtonReg.Enabled = True

    End Sub

    Private Sub FormVelvoMexInit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim reader As AppSettingsReader = New AppSettingsReader()
        Dim lngCount As Integer

        Title1 = Me.Text
        ' DBPath decides where the existence check, DBOpen and every folder operation look.
        DBPath = reader.GetValue("DBPath", Type.GetType("System.String")).ToString

        ' No databases yet: they are made in a folder the user chooses (DBNewMake moves DBPath there).
        If Not File.Exists(DBPath & "\VelvoMex1." & Ext) AndAlso FBD.ShowDialog() = DialogResult.OK Then
            DBNewMake(FBD.SelectedPath)
        End If

        ' If VelvoMex1 was missing and the folder dialog was cancelled, this open fails and the
        ' program ends.
        If Not DBOpen(cn1, "VelvoMex1", "1") Then
            End
        End If

        If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex1", "ControlInfo", "", lngCount, "2") Then
            End
        End If

        ' A count below 1 means no control row exists yet, so only initialization is offered; one
        ' or more rows enable registration instead.
        If lngCount < 1 Then
            ButtonInit.Enabled = True
            ButtonReg.Enabled = False
        Else
            ' ControlRead runs while cn1 is still open, before the DBClose below.
            ControlRead(ControlInfo)
            ButtonInit.Enabled = False
            ButtonReg.Enabled = True
        End If

        If Not DBClose(cn1, "3") Then
            End
        End If

    End Sub

    Private Sub ButtonReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReg.Click
        ' ShowDialog blocks until the register form is dismissed; Close is called only after that.
        FormRegister.ShowDialog()
        FormRegister.Close()
    End Sub
End Class
