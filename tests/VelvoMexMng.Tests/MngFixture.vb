' Shared by the 008 tests (one file per part of the menu beside it). The program's modules and forms are reached through
' InternalsVisibleTo; this namespace lies inside VelvoMexMng, so DataArea, DBFunction, VelvoMexMng etc. are in scope.
'   NewDb()          : databases made as 007 makes them (TestDb), and the settings Sub Main reads.
'   Using m As New Menu : the start as Sub Main runs it (StartCheck), the admin logged in through FormLogin, then
'                    FormMenu shown (m.Form); Dispose closes it and lets the lock go. Drive m.Form's buttons with
'                    PerformClick inside a MsgBoxAnswer for the boxes and dialogs they open.
'   SaveControl()    : writes the global ControlInfo back (e.g. ModeStatue = False, offline, for the guarded jobs).
'   Inside(f)        : whether the form's controls all lie inside its window.
'   Preview(doc)     : a print rendered by a preview controller; Pages counts its pages.
'   Forms            : the program's default form instances (My.Forms of VelvoMexMng), as its code calls them.
Imports System.Drawing.Printing
Imports System.IO
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module MngFixture

    Public Const AdminPwd As String = "VelvoMex"     ' the password 007 stores for the admin 000000

    Function Forms() As Global.VelvoMexMng.My.MyProject.MyForms
        Return Global.VelvoMexMng.My.MyProject.Forms
    End Function

    Function NewDb() As String
        DBPath = TestDb.Make()
        CSVPath = Path.Combine(DBPath, "CSV")
        CodeLine = "#CODE"
        LoginCheck = False
        AdminInfo = Nothing
        Return DBPath
    End Function

    ' Logs in on FormLogin as a user types it; the boxes it shows are answered in turn and returned.
    Function Login(uid As String, pwd As String, ParamArray answers() As Object) As List(Of String)
        Dim f = Forms.FormLogin
        f.Show()
        f.TextID.Text = uid
        f.TextPwd.Text = pwd
        Using a As New MsgBoxAnswer(answers)
            f.ButtonLogin.PerformClick()
            Application.DoEvents()
            Return a.Shown
        End Using
    End Function

    Sub SaveControl()
        Assert.True(DBOpen(cn1, "VelvoMex1", "t6"))
        ControlWrite(ControlInfo)
        Assert.True(DBClose(cn1, "t7"))
    End Sub

    ' The pages a print renders (a preview controller in place of the printer), counted at its end.
    Public Pages As Integer
    Sub Preview(doc As PrintDocument)
        Dim c As New PreviewPrintController()
        Pages = 0
        doc.PrintController = c
        AddHandler doc.EndPrint, Sub(s, e) Pages = c.GetPreviewPageInfo().Length
    End Sub

    ' True when every control of the form lies inside its window (Mono scales a form's controls as it opens).
    Function Inside(f As Form) As Boolean
        Return f.Controls.Cast(Of Control)().All(Function(c) f.ClientRectangle.Contains(c.Bounds))
    End Function

    Function Rows(db As String, table As String, Optional where As String = "") As Integer
        Assert.True(DBOpen(cn2, db, "t3"))
        Assert.True(RecordCountGet(cn2, cmd2, dr2, db, table, where, Rows, "t4"))
        Assert.True(DBClose(cn2, "t5"))
    End Function

End Module

Public Class Menu
    Implements IDisposable

    Public ReadOnly Form As FormMenu

    Sub New()
        NewDb()
        Assert.True(Global.VelvoMexMng.VelvoMexMng.StartCheck())
        Assert.Empty(Login("000000", AdminPwd))
        Assert.True(LoginCheck)
        Form = Forms.FormMenu
        Form.Show()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Form.Close()
        Global.VelvoMexMng.VelvoMexMng.DummyClose()
    End Sub
End Class
