Imports System.IO
Imports System.Reflection
Imports Xunit

' FormMenu's control tab, log tab and menus after log-in, on databases 007 made. Each job is
' clicked as a user clicks it; the dialogs it opens are worked by MsgBoxAnswer answers.
Public Class SettingsTests

    ''' <summary>
    ''' Hands Rows the database name, the LogFile table and a WHERE text; each test compares the
    ''' result to an expected number of matching rows.
    ''' </summary>
    Private Shared Function Logs(code As String, Optional where As String = "") As Integer
        ' The where text is appended with no separator, so callers start it with " AND". Example:
        ' Logs("1570", " AND LogData2 = 'System'") gives "LogCode = '1570' AND LogData2 =
        ' 'System'".
        Return Rows("VelvoMex5", "LogFile", $"LogCode = '{code}'" & where)
    End Function

    ' A setting form opened by its control-tab button: what it shows on load is noted (look), the controls are changed
    ' as a user changes them, 設定 is clicked and its boxes are answered (Yes, OK). Then the stored ControlInfo is
    ' checked (saved) and each log code must stand once.
    Private Shared Sub Saves(Of T As Form)(b As Button, shown As String, look As Func(Of T, String), change As Action(Of T),
                                           saved As Func(Of Boolean), ParamArray codes() As String)
        ' Stays "" if work never ran on a form, so a setting form that did not open fails the
        ' check after the Using block.
        Dim seen = ""
        ' Runs on the form MsgBoxAnswer hands over. The cast to T throws if another form came up.
        ' look runs before change so the load state is recorded before any edit.
        Dim work As Action(Of Form) = Sub(f)
                                          seen = look(CType(f, T))
                                          change(CType(f, T))
                                          ' Clicking 設定 brings up the two boxes answered below,
                                          ' Yes first and then OK.
                                          MsgBoxAnswer.Click(f, "設定")
                                      End Sub
        ' The answers are given in the order they are listed.
        Using a As New MsgBoxAnswer(work, "Yes", "OK")
            b.PerformClick()
            ' Three recorded shows are expected: the setting form and the two boxes.
            Assert.Equal(3, a.Shown.Count)
            Assert.DoesNotContain(a.Shown, Function(s) s.StartsWith("unexpected"))
        End Using
        Assert.Equal(shown, seen)
        ' Reread from the database, so saved() judges what was stored rather than what the form
        ' left in memory.
        ControlInfoReadAgain(ControlInfo)
        Assert.True(saved(), GetType(T).Name)
        ' Every Saves call writes to the same log table, so each form has its own codes and
        ' exactly one row each; a code written twice fails here.
        For Each c In codes
            Assert.Equal(1, Logs(c))
        Next
    End Sub

    <Fact>
    Sub EachControlFormShowsTheStoredValueAndSavesWithItsLog()
        Using m As New Menu()
            ' Stored values that differ from the designers' defaults, so that each load has to show them.
            ControlInfoReadAgain(ControlInfo)
            ControlInfo.NRight = False
            ControlInfo.IndRight = False
            ControlInfo.MailNotice = True
            ControlInfo.SMTPServer = "mail.example"
            ControlInfo.SenderAddr = "admin@example.com"
            ControlInfo.ExpireDateDisp = False
            ControlInfo.DispControl = True
            ControlInfo.RightMethod = False
            ControlInfo.UserInfoRole = True
            ControlInfo.LogLoginout = True
            ' Day 5 makes the timer form load with RbThu checked, and RbSat is saved as 7, so the
            ' days count from Sunday as 1.
            ControlInfo.TimerOperationDay = 5
            ' Written before any form opens, because each form reads the stored values when it
            ' loads.
            SaveControl()
            Dim f = m.Form
            ' Button.PerformClick raises Click only when the button can be selected, so the tab
            ' holding these buttons must be the one shown.
            f.TabControl1.SelectedTab = f.TabControl

            ' AllRight is not set above, so the stored value is False, which loads as Rbn checked;
            ' checking Rby must store True.
            Saves(Of FormTotalAuthorityMode)(f.ButtonTotalModeChange, "True", Function(d) d.Rbn.Checked, Sub(d) d.Rby.Checked = True,
                                             Function() ControlInfo.AllRight, "1400")
            ' NRight was stored False, so Rbn loads checked; checking Rby must store True under
            ' code 1410.
            Saves(Of FormAuthorityMode)(f.ButtonSectionModeChange, "True", Function(d) d.Rbn.Checked, Sub(d) d.Rby.Checked = True,
                                        Function() ControlInfo.NRight, "1410")
            Saves(Of FormIndAuthorityMode)(f.ButtonIndSectionMOdeChange, "True", Function(d) d.Rbn.Checked, Sub(d) d.Rby.Checked = True,
                                           Function() ControlInfo.IndRight, "1420")
            ' The stored server shows in txtSMTP on load. After the new server is saved,
            ' MailNotice must still be True.
            Saves(Of FormMailNotice)(f.ButtonMailNoticeChange, "mail.example", Function(d) d.txtSMTP.Text, Sub(d) d.txtSMTP.Text = "127.0.0.1",
                                     Function() ControlInfo.MailNotice And ControlInfo.SMTPServer = "127.0.0.1", "1430")
            ' SelfEntry is not set above; it loads with Rby checked, and checking Rbn must store
            ' False.
            Saves(Of FormSelfEntry)(f.ButtonSelfEntry, "True", Function(d) d.Rby.Checked, Sub(d) d.Rbn.Checked = True,
                                    Function() Not ControlInfo.SelfEntry, "1440")
            ' The list loads at 180 days. Item 12 is saved as TimeLimit 400, which the control
            ' display later shows.
            Saves(Of FormTimeLimitDay)(f.ButtonTimeLimitDate, "180", Function(d) d.cmbDay.Text, Sub(d) d.cmbDay.SelectedIndex = 12,
                                       Function() ControlInfo.TimeLimit = 400, "1450")
            ' The list loads at 360; item 0 is saved as LogTimeLimit 60.
            Saves(Of FormLogTimeLimit)(f.ButtonLogTimeLomitDay, "360", Function(d) d.cmbDay.Text, Sub(d) d.cmbDay.SelectedIndex = 0,
                                       Function() ControlInfo.LogTimeLimit = 60, "1460")
            ' Loads as time "3AM", Thursday and retry "60". Time item 14, Saturday and retry item
            ' 0 must be stored as 14, 7 and 1, and three log codes are each written once.
            Saves(Of FormTimerOperation)(f.ButtonTimerOperationDef, "3AM True 60", Function(d) d.cmbTime.Text & " " & d.RbThu.Checked & " " & d.cmbRetry.Text,
                                         Sub(d)
                                             d.cmbTime.SelectedIndex = 14
                                             d.RbSat.Checked = True
                                             d.cmbRetry.SelectedIndex = 0
                                         End Sub,
                                         Function() ControlInfo.TimerOperationTime = 14 And ControlInfo.TimerOperationDay = 7 And ControlInfo.TimerOperationRetry = 1,
                                         "1470", "1480", "1490")
            ' ExpireDateDisp was stored False, so Rbn loads checked; checking Rby must store True.
            Saves(Of FormExpireData)(f.ButtonExpiredData, "True", Function(d) d.Rbn.Checked, Sub(d) d.Rby.Checked = True,
                                     Function() ControlInfo.ExpireDateDisp, "1500")
            ' DispControl was stored True, so Rby loads checked; checking Rbn must store False.
            Saves(Of FormDispControl)(f.ButtonReadControl, "True", Function(d) d.Rby.Checked, Sub(d) d.Rbn.Checked = True,
                                      Function() Not ControlInfo.DispControl, "1510")
            ' The list loads at 60; item 5 is saved as LoginTimeLimit 300.
            Saves(Of FormLoginTimeOut)(f.ButtonLogOutTimeChange, "60", Function(d) d.cmbTm.Text, Sub(d) d.cmbTm.SelectedIndex = 5,
                                       Function() ControlInfo.LoginTimeLimit = 300, "1520")
            ' LogLoginout was stored True, so RbLoginY loads checked. Log-in logging is then
            ' turned off and send logging turned on.
            Saves(Of FormLogGetDef)(f.ButtonLoggingKind, "True", Function(d) d.RbLoginY.Checked,
                                    Sub(d)
                                        d.RbLoginN.Checked = True
                                        d.RbSendY.Checked = True
                                    End Sub,
                                    Function() Not ControlInfo.LogLoginout And ControlInfo.LogSend, "1530")
            ' UserInfoRole was stored True, so RbRoleE loads checked; the role is then switched to
            ' O and date of birth to E.
            Saves(Of FormUserInfoDef)(f.ButtonUserInfoDef, "True", Function(d) d.RbRoleE.Checked,
                                      Sub(d)
                                          d.RbRoleO.Checked = True
                                          d.RbDOBE.Checked = True
                                      End Sub,
                                      Function() Not ControlInfo.UserInfoRole And ControlInfo.UserInfoDOB, "1550")
            ' RightMethod was stored False, so Rbn loads checked; checking Rby must store True
            ' under code 1650.
            Saves(Of FormRightMethod)(f.ButtonRightMethod, "True", Function(d) d.Rbn.Checked, Sub(d) d.Rby.Checked = True,
                                      Function() ControlInfo.RightMethod, "1650")
            ' The list loads at "3"; item 4 is saved as NoActionTimeOut 15.
            Saves(Of FormNoActionTimeOut)(f.ButtonNoActionTimeOut, "3", Function(d) d.cmbTm.Text, Sub(d) d.cmbTm.SelectedIndex = 4,
                                          Function() ControlInfo.NoActionTimeOut = 15, "1660")

            ' The control display shows what is stored now and prints it.
            Dim text = ""
            ' Keeps the shown text, passes the form's PrintDocument1 to Preview, then clicks 印刷.
            Dim work As Action(Of Form) = Sub(d)
                                              text = CType(d, FormControlDisp).TextControl.Text
                                              Preview(CType(d, FormControlDisp).PrintDocument1)
                                              MsgBoxAnswer.Click(d, "印刷")
                                          End Sub
            ' OK answers the box after printing, and 戻る closes the display.
            Using a As New MsgBoxAnswer(work, "OK", "戻る")
                f.ButtonControlInfoDisp.PerformClick()
                Assert.Equal(3, a.Shown.Count)
            End Using
            ' Both values come from the saves above, so the display must read the stored values at
            ' the time it opens.
            Assert.Contains("ノーアクションタイムアウト時間 = 15", text)
            Assert.Contains("データ消去タイムリミット日数 = 400", text)
            ' Pages must be 1 after the preview and print.
            Assert.Equal(1, Pages)
            Assert.Equal(1, Logs("1540"))
        End Using
    End Sub

    ' Log rows as the program writes them (LogWrite): u01 yesterday and ten days ago, u02 yesterday, a timer job today.
    Private Shared Sub Log(uid As String, day As Date, data As String)
        ' LogFile is one shared record, so it is cleared first; otherwise fields from the previous
        ' row would carry into this one.
        LogWkClear(LogFile)
        LogFile.LogDate = day
        ' Code 9999 keeps these rows apart from the program's own log codes, so Logs("9999")
        ' counts only them.
        LogFile.LogCode = "9999"
        LogFile.UID = uid
        LogFile.Name = "n"
        LogFile.LogData1 = data
        LogWrite(LogFile)
    End Sub

    ' The log tab's filters, set as the user sets them: a period (yesterday only) or all time, and all / a UID / system.
    Private Shared Function LogTab(m As Menu, period As Boolean, Optional uid As String = Nothing, Optional sys As Boolean = False) As FormMenu
        Dim f = m.Form
        f.TabControl1.SelectedTab = f.TabLog
        f.RbTermAppoint.Checked = period
        f.RbTermAll.Checked = Not period
        ' From and To are both yesterday, so with a period chosen only yesterday's rows qualify.
        f.DDTPFrom.Value = Today.AddDays(-1)
        f.DDTPTo.Value = Today.AddDays(-1)
        ' Exactly one of RbUID, RbSys and RbAll ends up checked, whichever arguments are given.
        f.RbUID.Checked = uid IsNot Nothing
        f.RbSys.Checked = sys
        f.RbAll.Checked = uid Is Nothing And Not sys
        f.TextBoxUID.Text = uid
        Return f
    End Function

    <Fact>
    Sub TheLogIsShownPrintedWrittenAndClearedByPeriodAndUser()
        Using m As New Menu()
            ' Four rows: u01 ten days ago and yesterday, u02 yesterday, and UID 00000000 at 01:00
            ' today.
            Log("u01", Today.AddDays(-10), "old")
            Log("u01", Today.AddDays(-1), "mine")
            Log("u02", Today.AddDays(-1), "other")
            Log("00000000", Today.AddHours(1), "timer")

            ' Display of u01's yesterday, then its print from the preview.
            Dim shown = ""
            Dim work As Action(Of Form) = Sub(d)
                                              shown = CType(d, FormPreview).TextLog.Text
                                              Preview(CType(d, FormPreview).PrintDocument1)
                                              MsgBoxAnswer.Click(d, "印刷")
                                          End Sub
            Using a As New MsgBoxAnswer(work, "OK", "戻る")
                ' u01 with yesterday only, so "mine" must show and "old" and "other" must not.
                LogTab(m, True, "u01").ButtonLogDisp.PerformClick()
                Assert.Equal(3, a.Shown.Count)
            End Using
            Assert.Contains("mine", shown)
            Assert.DoesNotContain("old", shown)
            Assert.DoesNotContain("other", shown)
            Assert.Equal(1, Pages)
            ' Date concatenation uses the current culture's date text, the same form the display
            ' and print rows are expected to carry in LogData1.
            Dim period = Today.AddDays(-1) & " to " & Today.AddDays(-1)
            ' 1570 is written for the display and 1580 for the print, each with the period and the
            ' UID filter.
            Assert.Equal(1, Logs("1570", $" AND LogData1 = '{period}' AND LogData2 = 'UID = u01'"))
            Assert.Equal(1, Logs("1580", $" AND LogData1 = '{period}' AND LogData2 = 'UID = u01'"))

            ' Display of the timer jobs' rows alone (system), over all time.
            work = Sub(d)
                       shown = CType(d, FormPreview).TextLog.Text
                       MsgBoxAnswer.Click(d, "戻る")
                   End Sub
            Using a As New MsgBoxAnswer(work)
                LogTab(m, False, sys:=True).ButtonLogDisp.PerformClick()
            End Using
            Assert.Contains("timer", shown)
            Assert.DoesNotContain("mine", shown)
            ' With all time and system chosen, the row records 'ALL Term' and 'System'.
            Assert.Equal(1, Logs("1570", " AND LogData1 = 'ALL Term' AND LogData2 = 'System'"))

            ' File out of u01 over all time, to the file chosen in the save dialog.
            Dim file = Path.GetFullPath(Path.Combine(DBPath, "..", "out.log"))
            Dim pick As Action(Of Form) = Sub(d)
                                              ' The save dialog arrives as a form whose private
                                              ' owner field holds the FileDialog. That dialog's
                                              ' private file name combo box is filled the way a
                                              ' user would type into it, and then Save is clicked.
                                              Dim owner = d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)
                                              CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = file
                                              MsgBoxAnswer.Click(d, "Save")
                                          End Sub
            Using a As New MsgBoxAnswer(pick, "OK")
                LogTab(m, False, "u01").ButtonLogFileOut.PerformClick()
                ' The last recorded box must be Msg39, answered OK.
                Assert.Equal(Msg39, a.Shown.Last())
            End Using
            Dim lines = System.IO.File.ReadAllLines(file)
            ' Over all time u01 has exactly two rows, "old" and "mine", and the file holds one
            ' line for each.
            Assert.Equal(2, lines.Length)
            Assert.Contains(lines, Function(l) l.Contains("old"))
            Assert.Equal(1, Logs("1590", " AND LogData1 = 'ALL Term' AND LogData2 = 'UID = u01'"))

            ' Clear of u01's yesterday: only that row goes.
            Using a As New MsgBoxAnswer("Yes", "OK")
                LogTab(m, True, "u01").ButtonLogClear.PerformClick()
                Assert.Equal({Msg79, Msg39}, a.Shown)
            End Using
            ' Of the four 9999 rows only u01's yesterday row is gone, leaving three.
            Assert.Equal(0, Logs("9999", " AND LogData1 = 'mine'"))
            Assert.Equal(3, Logs("9999"))
            Assert.Equal(1, Logs("1560", $" AND LogData1 = '{period}' AND LogData2 = 'UID = u01'"))
        End Using
    End Sub

    <Fact>
    Sub HelpOpensTheManualVersionShowsAndRegistrationRefusesAWrongKey()
        Using m As New Menu()
            ' Help: the manual beside the program (copied there by the build), handed to xdg-open (here a script that notes what it was given).
            Dim bin = Path.Combine(DBPath, "..", "bin")
            Directory.CreateDirectory(bin)
            Dim opened = Path.Combine(bin, "opened")
            ' The script writes its first argument to the file named by opened.
            System.IO.File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & opened & """" & vbLf)
            ' The script needs the execute bit, or the shell cannot run it from PATH.
            Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
            Dim oldPath = Environment.GetEnvironmentVariable("PATH")
            ' Putting bin first makes the name xdg-open resolve to the script before any system
            ' copy.
            Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
            Try
                m.Form.ヘルプHF1ToolStripMenuItem.PerformClick()
                ' The launch runs as a separate process, so the file is polled for up to 50 × 100
                ' ms = 5 seconds.
                For i = 1 To 50
                    If System.IO.File.Exists(opened) Then Exit For
                    Threading.Thread.Sleep(100)
                Next
            Finally
                ' PATH is restored even if the click throws, so later tests see the original
                ' search path.
                Environment.SetEnvironmentVariable("PATH", oldPath)
            End Try
            Dim manual = System.IO.File.ReadAllText(opened).Trim()
            ' The argument must be the application directory followed by the manual's file name.
            Assert.Equal(Global.VelvoMexMng.My.MyProject.Application.Info.DirectoryPath & "/VelvoMex取扱説明書.pdf", manual)
            Assert.True(System.IO.File.Exists(Path.Combine(AppContext.BaseDirectory, "../../../../008_VelvoMexMng/src/bin/Debug/VelvoMex取扱説明書.pdf")))

            ' Version: the program's name and version.
            Dim version = ""
            Using a As New MsgBoxAnswer(New Action(Of Form)(Sub(d)
                                            version = CType(d, FormVersion).LabelName.Text & " " & CType(d, FormVersion).LabelVersion.Text
                                            MsgBoxAnswer.Click(d, "OK")
                                        End Sub))
                m.Form.バージョンAToolStripMenuItem.PerformClick()
            End Using
            Assert.StartsWith(Title1 & " Version ", version)

            ' Registration: a wrong key is refused (M1) and nothing of the licence changes.
            ControlInfoReadAgain(ControlInfo)
            ' The three licence fields are joined so the whole licence can be compared after the
            ' refusal.
            Dim before = ControlInfo.LisenseInfo1 & ControlInfo.LisenseInfo2 & ControlInfo.LisenseInfo3
            Using a As New MsgBoxAnswer(New Action(Of Form)(Sub(d)
                                            Dim r = CType(d, FormRegister)
                                            r.txtRegName.Text = "Someone"
                                            r.cmbLicense.SelectedIndex = 0
                                            r.txtPWD.Text = "000000000000"
                                            MsgBoxAnswer.Click(d, "登録")
                                        End Sub), "OK", "キャンセル")
                m.Form.登録RToolStripMenuItem.PerformClick()
                ' The refusal must be the second recorded entry.
                Assert.Equal("M1 パスワードが違います。", a.Shown(1))
            End Using
            ControlInfoReadAgain(ControlInfo)
            ' Reread from the database: the program must still be the evaluation version after the
            ' wrong key.
            Assert.True(ControlInfo.EvalVersion)
            Assert.Equal(before, ControlInfo.LisenseInfo1 & ControlInfo.LisenseInfo2 & ControlInfo.LisenseInfo3)
        End Using
    End Sub

End Class
