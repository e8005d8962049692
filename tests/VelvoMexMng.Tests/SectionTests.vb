Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports Xunit

' FormMenu's section tab after log-in, on databases 007 made. Each job is clicked as a user
' clicks it; the dialogs it opens are worked by MsgBoxAnswer answers (Work: an action on the dialog; Post: a click
' that lets the boxes it opens be answered in turn).
Public Class SectionTests

    Private Shared Function Sec(m As Menu) As FormMenu
        ' Selecting the section tab makes its buttons clickable. The menu form is returned so a
        ' click can follow directly.
        m.Form.TabControl1.SelectedTab = m.Form.TabSection
        Return m.Form
    End Function

    ' Offline (007 leaves the program online), for the jobs refused while online.
    Private Shared Sub Offline()
        ' The setting is stored through SaveControl, so the jobs read offline from the database
        ' and not only from the global.
        ControlInfo.ModeStatue = False
        SaveControl()
    End Sub

    Private Shared Function Work(Of T As Form)(act As Action(Of T)) As Action(Of Form)
        ' Casts the opened dialog to the expected form type before the action runs. A different
        ' form makes the cast throw.
        Return Sub(f) act(CType(f, T))
    End Function

    Private Shared Sub Post(b As Button)
        ' BeginInvoke queues the click to run after the current handler returns. The dialog action
        ' ends first, and MsgBoxAnswer then answers the boxes the click opens in turn.
        b.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
    End Sub

    ' The file chosen in the program's OpenFileDialog (Mono's dialog form: its file name box, then Open).
    Private Shared Function Pick(name As String) As Action(Of Form)
        Return Sub(f)
                   ' Mono's dialog form keeps its FileDialog in the private field owner. The name
                   ' is typed into that FileDialog's private fileNameComboBox, then Open is
                   ' clicked.
                   Dim owner = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                   CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = name
                   MsgBoxAnswer.Click(f, "Open")
               End Sub
    End Function

    ' A section CSV in CSVPath: a line before the header, the header marked by CodeLine, then the rows.
    Private Shared Function Csv(name As String, ParamArray lines() As String) As String
        ' The column under CodeLine (#CODE, set by NewDb) holds the upper code, as the rows show.
        ' It is followed by code, name and five further columns.
        Directory.CreateDirectory(CSVPath)
        Dim p = Path.Combine(CSVPath, name)
        File.WriteAllLines(p, {"Section master", CodeLine & ",Code,Name,NFile,NCol,IFile,ICol,Free"}.Concat(lines))
        Return p
    End Function

    Private Shared Function Logs(code As String) As Integer
        Return Rows("VelvoMex5", "LogFile", $"LogCode = '{code}'")
    End Function

    ' A section as FormSectionManualEntry stores it (SQLCreate.SectionInfoValues); no arc row when upper is Nothing.
    Private Shared Sub Section(code As String, name As String, Optional upper As String = "")
        ' sf and af are the SectionInfo and ArcInfo field lists; sv and av are their values.
        Dim sf = "", af = "", sv = "", av = ""
        SectionWkClear(SectionInfo)
        SectionInfo.SCode = code
        SectionInfo.Name = name
        ' ArcWk links upper to code. An arc row is inserted whenever upper is not Nothing, so the
        ' default "" also stores one, while Nothing stores none.
        ArcWk.SCode = upper
        ArcWk.ECode = code
        SQLCreate.SectionInfoCSVFields(sf, af)
        SQLCreate.SectionInfoValues(SectionInfo, ArcWk, sv, av)
        Assert.True(DBOpen(cn2, "VelvoMex2", "t1") And RecordInsert(cn2, cmd2, dr2, "VelvoMex2", "SectionInfo", sf, sv, "t2"))
        If upper IsNot Nothing Then Assert.True(RecordInsert(cn2, cmd2, dr2, "VelvoMex2", "ArcInfo", af, av, "t3"))
        Assert.True(DBClose(cn2, "t4"))
    End Sub

    Private Shared Sub User(uid As String, scode As String)
        Dim f = "", v = ""
        ' Stores a user in the given section, to check where deletes and the matching check move
        ' it.
        UserWkClear(UserInfo)
        UserInfo.EntryDate = Now
        UserInfo.UID = uid
        UserInfo.PWD = "pw"
        UserInfo.Name = "Name " & uid
        UserInfo.Kind = True
        UserInfo.SCode = scode
        SQLCreate.UserInfoFields(f)
        SQLCreate.UserinfoValues(v)
        Assert.True(DBOpen(cn2, "VelvoMex2", "t5") And RecordInsert(cn2, cmd2, dr2, "VelvoMex2", "UserInfo", f, v, "t6") And DBClose(cn2, "t7"))
    End Sub

    ' The print dialog's OK, then the pages rendered by a preview controller in place of the printer's (Mono's dialog
    ' sets the document's controller on OK).
    Private Shared Function PrintOK(doc As PrintDocument) As Action(Of Form)
        ' Pages is reset when the action is built, before the print starts.
        Pages = 0
        ' The controller is read at EndPrint, by which time it is the preview one set below.
        ' GetPreviewPageInfo gives one entry per page.
        AddHandler doc.EndPrint, Sub(s, e) Pages = CType(doc.PrintController, PreviewPrintController).GetPreviewPageInfo().Length
        ' The click is queued so the dialog is showing before its OK is clicked. The controller is
        ' replaced after OK, since Mono's dialog sets its own there.
        Return Sub(f) f.BeginInvoke(New MethodInvoker(Sub()
                                                          f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                                          doc.PrintController = New PreviewPrintController()
                                                      End Sub))
    End Function

    Private Shared Function Tree(nodes As TreeNodeCollection) As String
        ' Builds "text(children)" recursively, with sibling nodes joined by spaces. Three levels
        ' give "S1 : Sales(S2 : Team(S3 : Unit))".
        Return String.Join(" ", nodes.Cast(Of TreeNode).Select(Function(n) n.Text & If(n.Nodes.Count > 0, "(" & Tree(n.Nodes) & ")", "")))
    End Function

    <Fact>
    Sub SectionCSVIsImportedInFullAndAppended()
        Using m As New Menu()
            ' Offline first, since both imports are refused while online.
            Offline()
            ' OLD exists before the full import and is gone after it, because the full import
            ' replaces every section.
            Section("OLD", "Old")
            ' The rows are S1 at the top (empty upper), S11 and s12 under S1, and an empty line.
            ' The lower-case s12 is kept as written, and the extra value x is accepted.
            Dim full = Csv("full.csv", ",S1,Sales,,,,,", "S1,S11,Sales East,,,,,", "", "S1,s12,Sales West,,,,,x")
            Using a As New MsgBoxAnswer(Pick(full), "Yes", "OK")
                Sec(m).ButtonSectionCSVALL.PerformClick()
                ' Shown(0) is the file dialog; then Msg6 confirms and Msg39 reports the end.
                Assert.Equal({Msg6, Msg39}, a.Shown.Skip(1))
            End Using
            ' Three sections remain: S1, S11 and s12. The empty line adds nothing, and the top
            ' section gets an arc with no upper code.
            Assert.Equal(3, Rows("VelvoMex2", "SectionInfo"))
            Assert.Equal(1, Rows("VelvoMex2", "ArcInfo", "SCode = 'S1' AND ECode = 's12'"))
            Assert.Equal(1, Rows("VelvoMex2", "ArcInfo", "SCode IS NULL AND ECode = 'S1'"))
            ' The append lists S1111 under S111 before S111 itself, so row order does not matter.
            ' S2 is a new top section.
            Dim add = Csv("add.csv", "S111,S1111,Unit,,,,,", "S11,S111,Team,,,,,", ",S2,Support,,,,,")
            Using a As New MsgBoxAnswer(Pick(add), "OK")
                Sec(m).ButtonSectionCSVAppend.PerformClick()
                ' The append asks no confirmation: only the file dialog and Msg39 are recorded.
                Assert.Equal({Msg39}, a.Shown.Skip(1))
            End Using
            ' 3 + 3 = 6 sections.
            Assert.Equal(6, Rows("VelvoMex2", "SectionInfo"))
            Assert.Equal(1, Rows("VelvoMex2", "ArcInfo", "SCode = 'S111' AND ECode = 'S1111'"))
            Assert.Equal(1, Logs("1010"))
            Assert.Equal(1, Logs("1020"))
        End Using
    End Sub

    ' The refusals both imports rest on: online; a bad row; a code twice in the file; a code of an independent section;
    ' for the append, a code already stored and an upper code that stands nowhere. Nothing is written.
    <Fact>
    Sub SectionImportsRefuseBadFilesAndWriteNothing()
        Using m As New Menu()
            ' Online first, so both buttons refuse with Msg32 before any file dialog opens.
            ControlInfo.ModeStatue = True
            SaveControl()
            Using a As New MsgBoxAnswer("OK", "OK")
                Sec(m).ButtonSectionCSVALL.PerformClick()
                Sec(m).ButtonSectionCSVAppend.PerformClick()
                Assert.Equal({Msg32, Msg32}, a.Shown)
            End Using
            Offline()
            ' S1 is stored for the append cases. Section's default upper "" also stores one arc,
            ' which is why one ArcInfo row is expected at the end.
            Section("S1", "Sales")
            ' The full-import cases are: a row with too few columns (Msg84); S2 and s2, codes
            ' differing only in case (Msg85); X000, a code of an independent section (Msg91); and
            ' an upper code NOPE that is not in the file (Msg86).
            For Each c In {({"S1,S2,Short"}, Msg84), ({",S2,A,,,,,", ",s2,B,,,,,"}, Msg85), ({",X000,A,,,,,"}, Msg91), ({"NOPE,S2,A,,,,,"}, Msg86)}
                Using a As New MsgBoxAnswer(Pick(Csv("bad.csv", c.Item1)), "Yes", "OK")
                    Sec(m).ButtonSectionCSVALL.PerformClick()
                    ' Only the last box is compared, and only by its start.
                    Assert.StartsWith(c.Item2, a.Shown.Last())
                End Using
            Next
            ' The append cases are: S2 twice (Msg85); X000 as code or as upper code (Msg92); S1,
            ' already stored (Msg87); and NOPE as upper code, neither stored nor in the file
            ' (Msg86).
            For Each c In {({",S2,A,,,,,", ",S2,B,,,,,"}, Msg85), ({",X000,A,,,,,"}, Msg92), ({"X000,S2,A,,,,,"}, Msg92),
                           ({",S2,A,,,,,", ",S1,B,,,,,"}, Msg87), ({",S2,A,,,,,", "NOPE,S3,B,,,,,"}, Msg86)}
                Using a As New MsgBoxAnswer(Pick(Csv("bad.csv", c.Item1)), "OK")
                    Sec(m).ButtonSectionCSVAppend.PerformClick()
                    ' Two entries, the file dialog and the refusal, with no confirmation between
                    ' them.
                    Assert.Equal(2, a.Shown.Count)
                    Assert.StartsWith(c.Item2, a.Shown.Last())
                End Using
            Next
            ' Only S1 and its arc remain, and no import was logged.
            Assert.Equal(1, Rows("VelvoMex2", "SectionInfo"))
            Assert.Equal(1, Rows("VelvoMex2", "ArcInfo"))
            Assert.Equal(0, Logs("1010") + Logs("1020"))
        End Using
    End Sub

    <Fact>
    Sub SectionsAreEnteredByHand()
        Using m As New Menu()
            ' An empty rights file with only the two header lines, to be picked as the section's
            ' rights CSV.
            Dim rights = Csv("rights.csv")
            Using a As New MsgBoxAnswer(Work(Of FormSectionManualEntry)(Sub(f)
                                                                            f.txtSCode.Text = "S1"
                                                                            f.txtName.Text = "Sales"
                                                                            ' ButtonNCSV opens the file dialog answered by
                                                                            ' Pick(rights). The next action sets the column and
                                                                            ' enters the section.
                                                                            Post(f.ButtonNCSV)
                                                                        End Sub), Pick(rights),
                                        Work(Of FormSectionManualEntry)(Sub(f)
                                                                            f.txtNCSVCol.Text = "C1"
                                                                            Post(f.ButtonEntry)
                                                                        End Sub), "OK",
                                        Work(Of FormSectionManualEntry)(Sub(f)
                                                                            f.txtSCode.Text = "S2"
                                                                            f.txtName.Text = "Team"
                                                                            ' S2 under S1 stores an arc from S1 to S2.
                                                                            f.txtUpperSCode.Text = "S1"
                                                                            Post(f.ButtonEntry)
                                                                        End Sub), "OK",
                                        Work(Of FormSectionManualEntry)(Sub(f)
                                                                            f.txtSCode.Text = "S3"
                                                                            f.txtName.Text = "Lost"
                                                                            ' NOPE stands nowhere, so Msg88 refuses S3 and
                                                                            ' nothing is stored.
                                                                            f.txtUpperSCode.Text = "NOPE"
                                                                            Post(f.ButtonEntry)
                                                                        End Sub), "OK", "戻る")
                Sec(m).ButtonSectionMamualEntry.PerformClick()
                Assert.Equal({Msg26, Msg26, Msg88}, a.Shown.Where(Function(s) s.StartsWith("Msg")))
            End Using
            Assert.Equal(2, Rows("VelvoMex2", "SectionInfo"))
            ' The file name is stored without its folder, together with the column code C1.
            Assert.Equal(1, Rows("VelvoMex2", "SectionInfo", "SCode = 'S1' AND NRightFName = 'rights.csv' AND NRightColCode = 'C1'"))
            Assert.Equal(1, Rows("VelvoMex2", "ArcInfo", "SCode = 'S1' AND ECode = 'S2'"))
            ' Two 1030 rows, one per stored section.
            Assert.Equal(2, Logs("1030"))
        End Using
    End Sub

    ' Search and update; then the section picked from the tree and deleted: its users go to 0000, its sub-sections
    ' to the top.
    <Fact>
    Sub SectionsAreSearchedUpdatedAndDeleted()
        Using m As New Menu()
            ' A chain: S1, S2 under S1, S3 under S2. u01 belongs to S2.
            Section("S1", "Sales")
            Section("S2", "Team", "S1")
            Section("S3", "Unit", "S2")
            User("u01", "S2")
            Offline()
            Dim picked = ""
            Using a As New MsgBoxAnswer(Work(Of FormSectionEdit)(Sub(f)
                                                                     ' The search fills the form with S2. The name is
                                                                     ' changed and the upper code cleared before the
                                                                     ' update.
                                                                     f.txtSCode.Text = "S2"
                                                                     f.ButtonSearch.PerformClick()
                                                                     f.txtName.Text = "Team 2"
                                                                     f.txtUpperSCode.Text = ""
                                                                     Post(f.ButtonEntry)
                                                                 End Sub), "OK",
                                        Work(Of FormSectionEdit)(Sub(f) Post(f.ButtonDisp)),
                                        Work(Of FormSectionDisp)(Sub(d)
                                                                     ' S2 is looked for among the root nodes, where it
                                                                     ' stands once its upper code is cleared.
                                                                     d.TVSection.SelectedNode = d.TVSection.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.StartsWith("S2"))
                                                                     Post(d.ButtonSelect)
                                                                 End Sub),
                                        Work(Of FormSectionEdit)(Sub(f)
                                                                     ' The form shows the picked section: S2, its new
                                                                     ' name and an empty upper code.
                                                                     picked = f.txtSCode.Text & "," & f.txtName.Text & "," & f.txtUpperSCode.Text
                                                                     Post(f.ButtonDelete)
                                                                 End Sub), "Yes", "OK", "戻る")
                Sec(m).ButtonSectionEdit.PerformClick()
                ' Msg23 for the update, Msg20 confirmed with Yes, and Msg24 after the delete.
                Assert.Equal({Msg23, Msg20, Msg24}, a.Shown.Where(Function(s) s.StartsWith("Msg")))
            End Using
            Assert.Equal("S2,Team 2,", picked)
            Assert.Equal(0, Rows("VelvoMex2", "SectionInfo", "SCode = 'S2'"))
            Assert.Equal(0, Rows("VelvoMex2", "ArcInfo", "ECode = 'S2'"))
            ' S3 loses its upper S2 and becomes a top section, and u01 moves to 0000.
            Assert.Equal(1, Rows("VelvoMex2", "ArcInfo", "SCode IS NULL AND ECode = 'S3'"))
            Assert.Equal(1, Rows("VelvoMex2", "UserInfo", "UID = 'u01' AND SCode = '0000'"))
            Assert.Equal(1, Logs("1040"))
            Assert.Equal(1, Logs("1050"))
        End Using
    End Sub

    ' The tree and the list of independent sections, each shown and printed (pages rendered after the print dialog).
    <Fact>
    Sub SectionTreeAndIndependentSectionsAreShownAndPrinted()
        Using m As New Menu()
            ' S1 to S3 form a chain, and T1 stands alone.
            Section("S1", "Sales")
            Section("S2", "Team", "S1")
            Section("S3", "Unit", "S2")
            Section("T1", "Other")
            Dim shown = "", doc As PrintDocument = Nothing
            Using a As New MsgBoxAnswer(Work(Of FormSectionDisp)(Sub(d)
                                                                     shown = Tree(d.TVSection.Nodes)
                                                                     doc = d.PrintDocument1
                                                                     Post(d.ButtonPrint)
                                                                 End Sub), New Action(Of Form)(Sub(f) PrintOK(doc)(f)), "戻る")
                Sec(m).ButtonSectionDisp.PerformClick()
            End Using
            Assert.Equal("S1 : Sales(S2 : Team(S3 : Unit)) T1 : Other", shown)
            Assert.Equal(1, Pages)
            ' PrintData holds the printed lines, and S3's line is among them, indented.
            Assert.Contains("        Section Code = S3, Section Name = Unit, Upper Section Code = S2", PrintData)
            Using a As New MsgBoxAnswer(Work(Of FormIndSectionDisp)(Sub(d)
                                                                        shown = String.Join(" ", d.DGVSection.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value & ":" & r.Cells(1).Value))
                                                                        doc = d.PrintDocument1
                                                                        Post(d.ButtonPrint)
                                                                    End Sub), New Action(Of Form)(Sub(f) PrintOK(doc)(f)), "戻る")
                Sec(m).ButtonIndSectionDisp.PerformClick()
            End Using
            ' 0000 and X000 are independent sections already present in the databases 007 makes.
            Assert.Equal("0000:Orphan X000:Other1", shown)
            Assert.Equal(1, Pages)
            ' The two shows with their prints log 1600 twice in all.
            Assert.Equal(2, Logs("1600"))
        End Using
    End Sub

    ' Users of an unknown section go to 0000 (1600); arcs of an unknown section are dropped (1610), those under an
    ' unknown upper section made top (1620); every section without an arc gets one (1630), the last ones too.
    <Fact>
    Sub MatchingCheckMendsUsersAndArcs()
        Using m As New Menu()
            Section("S1", "Sales")
            ' S2 hangs under GONE, which does not exist. S3 and S4 get no arc at all, since their
            ' upper code is Nothing.
            Section("S2", "Team", "GONE")
            Section("S3", "Unit", Nothing)
            Section("S4", "Desk", Nothing)
            ' An extra arc from S1 to S9, a section that does not exist.
            Assert.True(DBOpen(cn2, "VelvoMex2", "t") And RecordInsert(cn2, cmd2, dr2, "VelvoMex2", "ArcInfo", "SCode, ECode", "'S1', 'S9'", "t") And DBClose(cn2, "t"))
            ' u01 is in an unknown section; u02 in S1 shows that valid users are left alone.
            User("u01", "NOPE")
            User("u02", "S1")
            Using a As New MsgBoxAnswer("OK", "OK", "OK")
                Sec(m).ButtonMatchingCheck.PerformClick()
                ' Three boxes, each answered OK.
                Assert.Equal({Msg95, Msg97, Msg96}, a.Shown)
            End Using
            Assert.Equal(1, Rows("VelvoMex2", "UserInfo", "SCode = '0000' AND UID = 'u01'"))
            Assert.Equal(1, Rows("VelvoMex2", "UserInfo", "SCode = 'S1' AND UID = 'u02'"))
            ' S2 is made top, S9's arc is dropped, and S3 and S4 get one each. Every section then
            ' has exactly one arc, 4 in all.
            Assert.Equal(1, Rows("VelvoMex2", "ArcInfo", "SCode IS NULL AND ECode = 'S2'"))
            For Each s In {"S1", "S2", "S3", "S4"}
                Assert.Equal(1, Rows("VelvoMex2", "ArcInfo", $"ECode = '{s}'"))
            Next
            Assert.Equal(4, Rows("VelvoMex2", "ArcInfo"))
            ' 1600 for u01, 1610 for the S9 arc, 1620 for S2, and 1630 twice, for S3 and S4.
            Assert.Equal({1, 1, 1, 2}, {Logs("1600"), Logs("1610"), Logs("1620"), Logs("1630")})
        End Using
    End Sub

    ' An independent section entered, searched and updated, then picked from the list and deleted (its users go to 0000).
    <Fact>
    Sub IndependentSectionsAreEnteredUpdatedAndDeleted()
        Using m As New Menu()
            Section("S1", "Sales")
            ' I1 is entered. S1 clashes with an existing section and is refused with Msg87.
            Using a As New MsgBoxAnswer(Work(Of FormIndSEctionEntry)(Sub(f)
                                                                         f.txtSCode.Text = "I1"
                                                                         f.txtName.Text = "Board"
                                                                         Post(f.ButtonEntry)
                                                                     End Sub), "OK",
                                        Work(Of FormIndSEctionEntry)(Sub(f)
                                                                         f.txtSCode.Text = "S1"
                                                                         f.txtName.Text = "Clash"
                                                                         Post(f.ButtonEntry)
                                                                     End Sub), "OK", "戻る")
                Sec(m).ButtonIndSectionEntry.PerformClick()
                Assert.Equal({Msg26, Msg87}, a.Shown.Where(Function(s) s.StartsWith("Msg")))
            End Using
            Assert.Equal(1, Rows("VelvoMex2", "IndSectionInfo", "SCode = 'I1' AND Name = 'Board'"))
            ' u01 is placed in I1 to check that it moves to 0000 when I1 is deleted.
            User("u01", "I1")
            Offline()
            Dim picked = ""
            Using a As New MsgBoxAnswer(Work(Of FormIndSectionEdit)(Sub(f)
                                                                        f.txtSCode.Text = "I1"
                                                                        f.ButtonSearch.PerformClick()
                                                                        f.txtName.Text = "Board 2"
                                                                        Post(f.ButtonEntry)
                                                                    End Sub), "OK",
                                        Work(Of FormIndSectionEdit)(Sub(f) Post(f.ButtonDisp)),
                                        Work(Of FormIndSectionDisp)(Sub(d)
                                                                        ' The cell in column 0, row 2 is made current, and
                                                                        ' the protected Control.OnClick is raised by
                                                                        ' reflection, as a user's click on the list would.
                                                                        d.DGVSection.CurrentCell = d.DGVSection(0, 2)
                                                                        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d.DGVSection, {EventArgs.Empty})
                                                                        Post(d.ButtonSelect)
                                                                    End Sub),
                                        Work(Of FormIndSectionEdit)(Sub(f)
                                                                        ' The edit form shows the picked section with its
                                                                        ' updated name.
                                                                        picked = f.txtSCode.Text & "," & f.txtName.Text
                                                                        Post(f.ButtonDelete)
                                                                    End Sub), "Yes", "OK", "戻る")
                Sec(m).ButtonIndSectionEdit.PerformClick()
                Assert.Equal({Msg23, Msg20, Msg24}, a.Shown.Where(Function(s) s.StartsWith("Msg")))
            End Using
            Assert.Equal("I1,Board 2", picked)
            Assert.Equal(0, Rows("VelvoMex2", "IndSectionInfo", "SCode = 'I1'"))
            Assert.Equal(1, Rows("VelvoMex2", "UserInfo", "UID = 'u01' AND SCode = '0000'"))
            Assert.Equal(1, Logs("1060"))
            ' The update and the delete log the section's own values from before the change.
            Assert.Equal(1, Rows("VelvoMex5", "LogFile", "LogCode = '1070' AND LogData1 = 'I1 to I1' AND LogData2 = 'Board to Board 2'"))
            Assert.Equal(1, Rows("VelvoMex5", "LogFile", "LogCode = '1080' AND LogData2 = 'Board 2 to Board 2'"))
        End Using
    End Sub

    <Fact>
    Sub NoAuthoritySectionSettingIsSaved()
        Using m As New Menu()
            Dim was As Boolean
            Using a As New MsgBoxAnswer(Work(Of FormNoAuthSectDisp)(Sub(f)
                                                                        ' was records whether Rbn is checked on opening;
                                                                        ' then Rby is checked and set.
                                                                        was = f.Rbn.Checked
                                                                        f.Rby.Checked = True
                                                                        Post(f.ButtonSet)
                                                                    End Sub), "Yes", "OK")
                Sec(m).ButtonNoAuthSectDisp.PerformClick()
                ' After the dialog come Msg208, confirmed with Yes, then Msg209.
                Assert.Equal({Msg208, Msg209}, a.Shown.Skip(1))
            End Using
            Assert.True(was)
            ' Set to False before the reread, so True afterwards can only come from the stored
            ' setting.
            ControlInfo.NoAuthSectDisp = False
            ControlInfoReadAgain(ControlInfo)
            Assert.True(ControlInfo.NoAuthSectDisp)
            Assert.Equal(1, Logs("1670"))
        End Using
    End Sub

End Class
