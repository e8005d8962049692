''' <summary>
''' Lets an operator load one existing user record, edit it, and either save the edits to the
''' UserInfo table or mark the record closed. A record is loaded through the FormUserDisp picker or
''' by typing a UID and searching. Both paths copy DataArea.UserEditWk into the controls, lock the
''' UID box and set LoadFlag, which the save and delete handlers require. Saving builds one row in
''' DataArea.UserCSV from the controls, validates it, resolves the section code, updates UserInfo,
''' and then compares the controls with UserEditWk to write one log record per changed group of
''' fields. Deleting sets CloseMark and Closedate on UserEditWk and rewrites the row. After either
''' succeeds, AllClear resets the form so another record can be loaded.
''' </summary>
Public Class FormUserEdit

    ''' <summary>
    ''' True only after ButtonDisp or ButtonSearch has filled the controls from UserEditWk.
    ''' ButtonEntry and ButtonDelete return without doing anything while it is False. The Load
    ''' handler and AllClear set it back to False.
    ''' </summary>
    Private LoadFlag As Boolean

    Private Sub FormUserEdit_Load(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles MyBase.Load

        ' Each optional-field label is made visible only when its ControlInfo flag is True. A
        ' False flag leaves the label as the designer set it.
        LoadFlag = False

        If DataArea.ControlInfo.UserInfoRole = True Then
            LbRole.Visible = True
        End If
        If DataArea.ControlInfo.UserInfoDOB = True Then
            LbDOB.Visible = True
        End If
        If DataArea.ControlInfo.UserInfoAddr = True Then
            LbAddr.Visible = True
        End If
        If DataArea.ControlInfo.UserInfoTelNo = True Then
            LbTelNo.Visible = True
        End If
        If DataArea.ControlInfo.UserInfoDAddr = True Then
            LbDAddr.Visible = True
        End If
        If DataArea.ControlInfo.UserInfoRAddr = True Then
            LbRAddr.Visible = True
        End If
        If DataArea.ControlInfo.UserInfoQuestion = True Then
            ' One flag controls both the question label and the answer label.
            LbQuestion.Visible = True
            LbAnswer.Visible = True
        End If
        If DataArea.ControlInfo.UserInfoFree = True Then
            LbFree.Visible = True
        End If
        ' Both boxes start empty because ButtonEntry treats an empty password or answer as "keep
        ' the stored value".
        txtPWD.Text = ""
        txtAnswer.Text = ""

    End Sub

    Private Sub ButtonEntry_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles ButtonEntry.Click
        Dim NowDate As Date
        Dim RecCnt As Integer
        Dim UserCnt As Integer

        ' Nothing is saved until a record has been loaded, so UserEditWk always holds the values
        ' this save compares against and falls back to.
        If LoadFlag = False Then Exit Sub

        ' ReDim without Preserve discards whatever DataArea.UserCSV held. The new row is built at
        ' index 1, and index 0 is left unused.
        ReDim DataArea.UserCSV(1)
        DataArea.UserCSVCnt = 1

        With DataArea.UserCSV(DataArea.UserCSVCnt)

            .EntryDate = DataArea.UserEditWk.EntryDate
            .UID = txtUID.Text
            .PWD = txtPWD.Text
            ' A blank password box keeps the stored password, so a save need not retype it.
            If .PWD = "" Then .PWD = DataArea.UserEditWk.PWD
            ' Mid from position 1 keeps the first 255 characters, so a 300-character value is
            ' stored as its first 255. The same pattern caps the other text fields.
            If .PWD.Length > 255 Then .PWD = Mid(.PWD, 1, 255)
            .Name = txtName.Text
            If .Name.Length > 255 Then .Name = Mid(.Name, 1, 255)
            .Role = txtRole.Text
            If .Role.Length > 255 Then .Role = Mid(.Role, 1, 255)
            ' Kind True means member and False means administrator. ButtonDisp and ButtonSearch
            ' use the same mapping when they set the radio buttons.
            .Kind = True
            If RbAdmin.Checked = True Then .Kind = False
            .SCode = txtSection.Text
            ' If either check returns False, the save stops with nothing written. This handler
            ' shows no message of its own for these two checks.
            If CommonFunc.NullCheck(.SCode, 0, .SCode) = False Then Exit Sub
            If CommonFunc.CommaCheck(.SCode, 0, .SCode) = False Then Exit Sub
            ' -1 marks "no date". An empty box keeps -1. Exactly eight numeric characters are
            ' parsed, so "20001231" becomes 20001231. Any other non-zero length shows Msg107.
            .DOB = -1
            If txtDOB.Text.Length = 8 Then
                If IsNumeric(txtDOB.Text) = True Then
                    .DOB = Integer.Parse(txtDOB.Text)
                Else
                    MsgBox(DataArea.Msg107, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                End If
            Else
                If txtDOB.Text.Length <> 0 Then
                    MsgBox(DataArea.Msg107, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                End If
            End If

            .Addr = txtAddr.Text
            If .Addr.Length > 255 Then .Addr = Mid(.Addr, 1, 255)
            .TelNo = txtTelNo.Text
            If .TelNo.Length > 50 Then .TelNo = Mid(.TelNo, 1, 50)
            .Free = txtFree.Text
            .DAddr = txtDaddr.Text
            If .DAddr.Length > 255 Then .DAddr = Mid(.DAddr, 1, 255)
            .RAddr = txtRAddr.Text
            If .RAddr.Length > 255 Then .RAddr = Mid(.RAddr, 1, 255)
            .CloseMark = False
            ' Closedate gets the current time on every save, while CloseMark False keeps the
            ' record open.
            .Closedate = Now()
            ' -1 means no question is chosen. Otherwise the combo box index is stored as the
            ' question number.
            .Question = -1
            If CmbQuestion.SelectedIndex >= 0 Then
                .Question = CmbQuestion.SelectedIndex
            End If
            .Answer = txtAnswer.Text
            If .Answer.Length > 255 Then .Answer = Mid(.Answer, 1, 255)
            ' A blank answer box falls back to the stored answer. That fallback is copied as is
            ' and is not truncated.
            If .Answer = "" Then .Answer = DataArea.UserEditWk.Answer

            ' EssCheck judges the completed row as a whole and rejects it with Msg102.
            If VelvoMexMng.EssCheck(DataArea.UserCSV(DataArea.UserCSVCnt)) = False Then
                MsgBox(DataArea.Msg102, MsgBoxStyle.OkOnly, DataArea.Title1)
                Exit Sub
            End If

            ' DOBCheck runs only when a date was entered, so an empty date never fails here.
            If .DOB <> -1 Then
                If VelvoMexMng.DOBCheck(.DOB) = False Then
                    MsgBox(DataArea.Msg107, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                End If
            End If

            ' Each rights file must be paired with its column code: both filled or both empty. For
            ' example, a chosen normal CSV file with a blank column box is rejected with Msg214.
            If (txtNCSV.Text <> "" And txtNCSVCol.Text = "") Or _
            (txtICSV.Text <> "" And txtICSVCol.Text = "") Or _
            (txtNCSV.Text = "" And txtNCSVCol.Text <> "") Or _
            (txtICSV.Text = "" And txtICSVCol.Text <> "") Then
                MsgBox(DataArea.Msg214, MsgBoxStyle.OkOnly, DataArea.Title1)
                Exit Sub
            End If
            .NRightFName = txtNCSV.Text
            .NRightColCode = txtNCSVCol.Text
            ' Column codes are capped at 20 characters, not 255.
            If .NRightColCode.Length > 20 Then
                .NRightColCode = Mid(.NRightColCode, 1, 20)
            End If
            .IRightFName = txtICSV.Text
            .IRightColCode = txtICSVCol.Text
            If .IRightColCode.Length > 20 Then
                .IRightColCode = Mid(.IRightColCode, 1, 20)
            End If
            .Reserve1 = 0
            .Reserve2 = False
            .Reserve3 = ""
        End With

        ' This test runs after the answer fallback, so an empty answer box passes when a stored
        ' answer exists. It fails only when a question is chosen and no answer exists at all.
        If DataArea.UserCSV(DataArea.UserCSVCnt).Question <> -1 And _
           DataArea.UserCSV(DataArea.UserCSVCnt).Answer = "" Then
            MsgBox(DataArea.Msg13, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        ' DoEvents lets the wait cursor repaint before the database work blocks the UI thread.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        ' Whenever a DBFunction helper returns False, End terminates the whole application. Each
        ' call passes its own code string.
        If DBFunction.DBOpen(DBFunction.cn1, "VelvoMex2", "317") = False Then End

        RecCnt = 0
        With DataArea.UserCSV(DataArea.UserCSVCnt)
            ' Single quotes are doubled so that the UID stays inside the quoted SQL literal. For
            ' example, O'Neil becomes O''Neil.
            Dim SearchStr As String = "UID = '" & Replace(.UID, "'", "''") & "'"
            If DBFunction.RecordCountGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                         "VelvoMex2", "UserInfo", SearchStr, UserCnt, "318") = False Then
                End
            End If
            ' Exactly one UserInfo row must match the UID. Zero or several matches close the
            ' connection, restore the cursor and show Msg112.
            If UserCnt <> 1 Then
                If DBFunction.DBClose(DBFunction.cn1, "319") = False Then End
                System.Windows.Forms.Cursor.Current = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                MsgBox(DataArea.Msg112, MsgBoxStyle.OkOnly, DataArea.Title1)
                Exit Sub
            End If

            ' The section code is looked up in SectionInfo first and in IndSectionInfo second. If
            ' neither table has exactly one match, the save stops with Msg104.
            SearchStr = "Scode = '" & Replace(.SCode, "'", "''") & "'"
            If DBFunction.RecordCountGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                         "VelvoMex2", "SectionInfo", SearchStr, UserCnt, "320") = False Then
                End
            End If
            If UserCnt <> 1 Then
                If DBFunction.RecordCountGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                             "VelvoMex2", "IndSectionInfo", SearchStr, UserCnt, "321") = False Then
                    End
                End If
                If UserCnt <> 1 Then
                    If DBFunction.DBClose(DBFunction.cn1, "322") = False Then End
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    MsgBox(DataArea.Msg104, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                End If
                If DBFunction.RecordGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                        "VelvoMex2", "IndSectionInfo", SearchStr, RecCnt, "321") = False Then
                    End
                End If

                ' Column 1 of the row that RecordGet left in dr1 replaces the typed code. The
                ' stored SCode therefore comes from the section table, not from the text box.
                .SCode = DBFunction.dr1.GetString(1)

            Else
                If DBFunction.RecordGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                        "VelvoMex2", "SectionInfo", SearchStr, RecCnt, "320") = False Then
                    End
                End If

                .SCode = DBFunction.dr1.GetString(1)

            End If

            SearchStr = "UID = '" & Replace(.UID, "'", "''") & "'"
            Dim SetStr As String = ""
            ' UserInfoSetValues builds the SET text from the whole row, so every field is
            ' rewritten, including Closedate and the reserve fields.
            SQLCreate.UserInfoSetValues(DataArea.UserCSV(DataArea.UserCSVCnt), SetStr)
            If DBFunction.RecordUpdate(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                       "VelvoMex2", "UserInfo", SearchStr, SetStr, "", "323") = False Then
                End
            End If

        End With

        ' The connection is closed before logging. The log records below read the text boxes, so
        ' they show the typed section text, not the resolved SCode.
        If DBFunction.DBClose(DBFunction.cn1, "324") = False Then End

        ' One timestamp is shared by every log record from this save.
        NowDate = Now()
        'パスワード変更確認
        If (txtPWD.Text <> "" And txtPWD.Text <> DataArea.UserEditWk.PWD) Then
            ' A password log is written only when a new, non-empty password differs from the
            ' stored one. The password itself is not put in the log.
            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1140"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = txtSection.Text
            LogFunc.LogWrite(DataArea.LogFile)
        End If

        'Question,Answer 変更確認
        If (txtAnswer.Text <> "" And txtAnswer.Text <> DataArea.UserEditWk.Answer) Or _
            CmbQuestion.SelectedIndex <> DataArea.UserEditWk.Question Then

            ' A change of question index or a new non-empty answer triggers this record. With no
            ' question, both the combo index and the stored Question are -1, so they compare
            ' equal.
            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1150"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = txtSection.Text
            LogFunc.LogWrite(DataArea.LogFile)

        End If

        '名前変更確認
        If txtName.Text <> DataArea.UserEditWk.Name Then

            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1160"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            ' Old and new values are joined as "old to new". For example, Sato and Suzuki give
            ' "Sato to Suzuki".
            DataArea.LogFile.LogData2 = DataArea.UserEditWk.Name & " to " & txtName.Text
            DataArea.LogFile.LogData3 = txtSection.Text
            LogFunc.LogWrite(DataArea.LogFile)

        End If

        '返信データ受信通知Address（DAddr）変更確認
        If txtDaddr.Text <> DataArea.UserEditWk.DAddr Then

            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1170"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = txtSection.Text
            ' The address change goes into LogData4 as an old and new pair. The user, name and
            ' section stay in fields 1 to 3.
            DataArea.LogFile.LogData4 = DataArea.UserEditWk.DAddr & " to " & txtDaddr.Text
            LogFunc.LogWrite(DataArea.LogFile)

        End If

        '返信データ受信通知Address（RAddr）変更確認
        If txtRAddr.Text <> DataArea.UserEditWk.RAddr Then

            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1180"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = txtSection.Text
            DataArea.LogFile.LogData4 = DataArea.UserEditWk.RAddr & " to " & txtRAddr.Text
            LogFunc.LogWrite(DataArea.LogFile)

        End If

        'セクションコード変更確認
        If txtSection.Text <> DataArea.UserEditWk.SCode Then

            ' The comparison uses the typed section text, before any resolution against the
            ' section tables.
            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1190"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = DataArea.UserEditWk.SCode & " to " & txtSection.Text
            LogFunc.LogWrite(DataArea.LogFile)

        End If

        'ユーザ種別確認
        If RbMember.Checked <> DataArea.UserEditWk.Kind Then

            ' RbMember.Checked is True for a member, which matches Kind True. LogData4 first gets
            ' the wording for administrator-to-member and is overwritten when the member button is
            ' not checked.
            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1200"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = txtSection.Text
            DataArea.LogFile.LogData4 = "管理者 to ユーザ"
            If RbMember.Checked = False Then
                DataArea.LogFile.LogData4 = "ユーザ to 管理者"
            End If
            LogFunc.LogWrite(DataArea.LogFile)

        End If

        '役割名確認
        If txtRole.Text <> DataArea.UserEditWk.Role Then

            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1210"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = txtSection.Text
            DataArea.LogFile.LogData4 = DataArea.UserEditWk.Role & " to " & txtRole.Text
            LogFunc.LogWrite(DataArea.LogFile)

        End If

        ' DOB, telephone, address and free text share one log record with four old/new pairs. DOB
        ' counts as changed only when a date was stored: a stored -1 with a newly typed date
        ' writes nothing unless another field here also changed. Format with "" gives the plain
        ' digits, so 20001231 compares as "20001231".
        If (DataArea.UserEditWk.DOB > -1 And txtDOB.Text <> Format(DataArea.UserEditWk.DOB, "")) _
            Or txtTelNo.Text <> DataArea.UserEditWk.TelNo Or _
            txtAddr.Text <> DataArea.UserEditWk.Addr Or _
            txtFree.Text <> DataArea.UserEditWk.Free Then

            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1220"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = txtSection.Text
            DataArea.LogFile.LogData4 = DataArea.UserEditWk.DOB & " to " & txtDOB.Text
            DataArea.LogFile.LogData5 = DataArea.UserEditWk.TelNo & " to " & txtTelNo.Text
            DataArea.LogFile.LogData6 = DataArea.UserEditWk.Addr & " to " & txtAddr.Text
            DataArea.LogFile.LogData7 = DataArea.UserEditWk.Free & " to " & txtFree.Text
            LogFunc.LogWrite(DataArea.LogFile)

        End If

        ' One record covers both rights pairs. LogData4 and LogData5 hold the old and new normal
        ' pair, and LogData6 and LogData7 the old and new independent pair. An unchanged pair is
        ' left as empty strings.
        If txtNCSV.Text <> DataArea.UserEditWk.NRightFName Or _
           txtNCSVCol.Text <> DataArea.UserEditWk.NRightColCode Or _
           txtICSV.Text <> DataArea.UserEditWk.IRightFName Or _
           txtICSVCol.Text <> DataArea.UserEditWk.IRightColCode Then

            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = NowDate
            DataArea.LogFile.LogCode = "1225"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = txtSection.Text
            DataArea.LogFile.LogData4 = ""
            DataArea.LogFile.LogData5 = ""
            If txtNCSV.Text <> DataArea.UserEditWk.NRightFName Or _
                txtNCSVCol.Text <> DataArea.UserEditWk.NRightColCode Then
                DataArea.LogFile.LogData4 = DataArea.UserEditWk.NRightFName & _
                                            " & " & DataArea.UserEditWk.NRightColCode
                DataArea.LogFile.LogData5 = txtNCSV.Text & " & " & txtNCSVCol.Text
            End If
            DataArea.LogFile.LogData6 = ""
            DataArea.LogFile.LogData7 = ""

            If txtICSV.Text <> DataArea.UserEditWk.IRightFName Or _
                txtICSVCol.Text <> DataArea.UserEditWk.IRightColCode Then
                DataArea.LogFile.LogData6 = DataArea.UserEditWk.IRightFName & _
                        " & " & DataArea.UserEditWk.IRightColCode
                DataArea.LogFile.LogData7 = txtICSV.Text & " & " & txtICSVCol.Text
            End If
            LogFunc.LogWrite(DataArea.LogFile)

        End If

        ' AllClear runs only after logging, because every log record above reads the text boxes.
        ' Clearing earlier would log empty values.
        AllClear()

        System.Windows.Forms.Cursor.Current = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        MsgBox(DataArea.Msg23, MsgBoxStyle.OkOnly, DataArea.Title1)

    End Sub

    Private Sub ButtonDisp_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ButtonDisp.Click
        ' TargetSelected is reset before the dialog opens. The controls are filled only if it is
        ' True once the modal dialog returns, so a cancelled pick leaves the form unchanged.
        DataArea.PrintDisable = True
        DataArea.TargetSelected = False
        FormUserDisp.ShowDialog()
        FormUserDisp.Close()
        If DataArea.TargetSelected = True Then
            txtUID.Text = DataArea.UserEditWk.UID
            txtName.Text = DataArea.UserEditWk.Name
            txtRole.Text = DataArea.UserEditWk.Role

            RbMember.Checked = True
            ' Kind False selects the administrator button, replacing the member default set just
            ' before.
            If DataArea.UserEditWk.Kind = False Then
                RbAdmin.Checked = True
            End If
            txtSection.Text = DataArea.UserEditWk.SCode

            'DOBはmissing許容
            If DataArea.UserEditWk.DOB > 0 Then
                ' The date box is filled only for a positive DOB, so a stored -1 leaves the box as
                ' it was.
                txtDOB.Text = Format(DataArea.UserEditWk.DOB, "")
            End If

            txtAddr.Text = DataArea.UserEditWk.Addr
            txtTelNo.Text = DataArea.UserEditWk.TelNo
            txtDaddr.Text = DataArea.UserEditWk.DAddr
            txtRAddr.Text = DataArea.UserEditWk.RAddr
            ' A Question of -1 leaves the combo box untouched.
            If DataArea.UserEditWk.Question <> -1 Then
                CmbQuestion.SelectedIndex = DataArea.UserEditWk.Question
            End If
            txtFree.Text = DataArea.UserEditWk.Free

            txtNCSV.Text = DataArea.UserEditWk.NRightFName
            txtNCSVCol.Text = DataArea.UserEditWk.NRightColCode
            txtICSV.Text = DataArea.UserEditWk.IRightFName
            txtICSVCol.Text = DataArea.UserEditWk.IRightColCode

            ' The password and answer boxes are not filled, so their blank state means "keep the
            ' stored value" when saving. The UID lock and the disabled loaders last until
            ' AllClear.
            txtUID.ReadOnly = True
            ButtonDisp.Enabled = False
            ButtonSearch.Enabled = False
            LoadFlag = True

            txtUID.ReadOnly = True
        End If

    End Sub

    Private Sub ButtonSearch_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles ButtonSearch.Click
        Dim UserCnt As Integer
        Dim RecCnt As Integer

        ' An empty UID is rejected with Msg5 before any database work.
        If txtUID.Text = "" Then
            MsgBox(DataArea.Msg5, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        If DBFunction.DBOpen(DBFunction.cn1, "VelvoMex2", "313") = False Then End

        Dim SearchStr As String = "UID = '" & Replace(txtUID.Text, "'", "''") & "'"
        If DBFunction.RecordCountGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                     "VelvoMex2", "UserInfo", SearchStr, UserCnt, "314") = False Then
            End
        End If
        ' Exactly one UserInfo row must match. Otherwise the connection is closed and Msg29 is
        ' shown.
        If UserCnt <> 1 Then
            If DBFunction.DBClose(DBFunction.cn1, "598") = False Then End
            MsgBox(DataArea.Msg29, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If
        RecCnt = 0
        If DBFunction.RecordGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                "VelvoMex2", "UserInfo", SearchStr, RecCnt, "315") = False Then
            End
        End If

        ' UserEditWk is read from dr1 before DBClose, because a data reader needs its connection
        ' open.
        DataAccess.UserInfoRead(DBFunction.dr1, DataArea.UserEditWk)

        If DBFunction.DBClose(DBFunction.cn1, "316") = False Then End

        ' A closed record shows Msg111 and leaves the controls empty and LoadFlag False.
        ' UserEditWk has still been overwritten with that record.
        If DataArea.UserEditWk.CloseMark = True Then
            MsgBox(DataArea.Msg111, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        txtUID.Text = DataArea.UserEditWk.UID
        txtName.Text = DataArea.UserEditWk.Name
        txtRole.Text = DataArea.UserEditWk.Role

        RbMember.Checked = True
        If DataArea.UserEditWk.Kind = False Then
            RbAdmin.Checked = True
        End If
        txtSection.Text = DataArea.UserEditWk.SCode

        'DOBはmissing許容
        If DataArea.UserEditWk.DOB > 0 Then
            txtDOB.Text = Format(DataArea.UserEditWk.DOB, "")
        End If

        txtAddr.Text = DataArea.UserEditWk.Addr
        txtTelNo.Text = DataArea.UserEditWk.TelNo
        txtDaddr.Text = DataArea.UserEditWk.DAddr
        txtRAddr.Text = DataArea.UserEditWk.RAddr
        If DataArea.UserEditWk.Question <> -1 Then
            CmbQuestion.SelectedIndex = DataArea.UserEditWk.Question
        End If
        txtFree.Text = DataArea.UserEditWk.Free

        txtNCSV.Text = DataArea.UserEditWk.NRightFName
        txtNCSVCol.Text = DataArea.UserEditWk.NRightColCode
        txtICSV.Text = DataArea.UserEditWk.IRightFName
        txtICSVCol.Text = DataArea.UserEditWk.IRightColCode

        ' The same locking as in ButtonDisp; LoadFlag now allows saving and deleting.
        txtUID.ReadOnly = True
        ButtonDisp.Enabled = False
        ButtonSearch.Enabled = False
        LoadFlag = True

        txtUID.ReadOnly = True

    End Sub

    Private Sub ButtonDelete_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles ButtonDelete.Click
        Dim UserCnt As Integer

        ' ControlInfo is re-read on every click, so ModeStatue reflects its current stored value.
        ' When it is True, Msg32 is shown, and this check runs even before a record is loaded.
        DataAccess.ControlInfoReadAgain(DataArea.ControlInfo)
        If DataArea.ControlInfo.ModeStatue = True Then
            MsgBox(DataArea.Msg32, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        If LoadFlag = False Then Exit Sub

        ' Nothing changes unless the operator answers Yes to Msg25.
        If MsgBox(DataArea.Msg25, MsgBoxStyle.YesNo, DataArea.Title1) = MsgBoxResult.Yes Then

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()

            If DBFunction.DBOpen(DBFunction.cn1, "VelvoMex2", "325") = False Then End

            ' The UID comes from UserEditWk, the loaded record, not from the text box.
            Dim SearchStr As String = "UID = '" & Replace(DataArea.UserEditWk.UID, "'", "''") & "'"
            If DBFunction.RecordCountGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                         "VelvoMex2", "UserInfo", SearchStr, UserCnt, "326") = False Then
                End
            End If
            If UserCnt <> 1 Then
                If DBFunction.DBClose(DBFunction.cn1, "327") = False Then End
                System.Windows.Forms.Cursor.Current = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                MsgBox(DataArea.Msg112, MsgBoxStyle.OkOnly, DataArea.Title1)
                Exit Sub
            End If

            ' The record is only marked closed. The whole row is then rewritten from UserEditWk,
            ' so unsaved edits in the text boxes are not stored.
            DataArea.UserEditWk.CloseMark = True
            DataArea.UserEditWk.Closedate = Now()

            SearchStr = "UID = '" & Replace(DataArea.UserEditWk.UID, "'", "''") & "'"
            Dim SetStr As String = ""
            SQLCreate.UserInfoSetValues(DataArea.UserEditWk, SetStr)
            If DBFunction.RecordUpdate(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                       "VelvoMex2", "UserInfo", SearchStr, SetStr, "", "328") = False Then
                End
            End If

            If DBFunction.DBClose(DBFunction.cn1, "329") = False Then End

            ' This log takes the UID and name from the text boxes but the section code from
            ' UserEditWk.
            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = Now()
            DataArea.LogFile.LogCode = "1230"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtUID.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = DataArea.UserEditWk.SCode
            LogFunc.LogWrite(DataArea.LogFile)

            ' The form is reset after the log is written, so the log still sees the loaded values.
            AllClear()
            System.Windows.Forms.Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            MsgBox(DataArea.Msg24, MsgBoxStyle.OkOnly, DataArea.Title1)

        End If

    End Sub

    Private Sub AllClear()

        ' Unlocking the UID box, re-enabling both loaders and clearing LoadFlag return the form to
        ' its unloaded state.
        txtUID.ReadOnly = False
        txtUID.Text = ""
        txtName.Text = ""
        txtPWD.Text = ""
        txtRole.Text = ""
        RbMember.Checked = True
        txtSection.Text = ""
        txtDOB.Text = ""
        txtAddr.Text = ""
        txtTelNo.Text = ""
        txtDaddr.Text = ""
        txtRAddr.Text = ""
        ' The index is cleared first, and then the prompt text is placed in the combo box.
        CmbQuestion.SelectedIndex = -1
        CmbQuestion.Text = "選択してください"
        txtAnswer.Text = ""
        txtFree.Text = ""
        txtNCSV.Text = ""
        txtNCSVCol.Text = ""
        txtICSV.Text = ""
        txtICSVCol.Text = ""
        ButtonDisp.Enabled = True
        ButtonSearch.Enabled = True
        LoadFlag = False

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles ButtonCancel.Click
        ' Closing the form discards any unsaved edits.
        Me.Close()

    End Sub

    Private Sub txtDOB_KeyPress(ByVal sender As System.Object, _
                                ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                Handles txtDOB.KeyPress

        Dim b As Boolean

        ' Only keys for which Char.IsDigit is True, plus Backspace, reach the box. Setting
        ' e.Handled to True drops any other key.
        b = Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back     '半角数字１バイトかを調べる
        If b = False Then
            e.Handled = True
        End If

    End Sub

    Private Sub ButtonNCSV_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ButtonNCSV.Click

        '参照フォームを表示する（OpenFileDialogクラス）
        With Me.OFDCSV
            Dim InitDir As String
            Dim InitFile As String
            .Title = "通常セクション権限CSVファイル選択"
            .FileName = ""
            ' The dialog opens at DataArea.CSVPath, and only a file directly in that folder is
            ' accepted.
            .InitialDirectory = DataArea.CSVPath
            .RestoreDirectory = True

            'ダイアログを表示する
            If .ShowDialog() = DialogResult.OK Then
                Dim di As IO.DirectoryInfo
                ' DirectoryInfo.Name returns the last path segment, which here is the file name.
                ' Everything before the backslash in front of it is the folder. For example,
                ' C:\csv\a.csv gives InitFile a.csv; InStr finds "\a.csv" at position 7, and
                ' Mid(…, 1, 6) gives C:\csv.
                di = New IO.DirectoryInfo(.FileName)
                InitFile = di.Name
                InitDir = Mid(.FileName, 1, InStr(1, .FileName, "\" & InitFile, CompareMethod.Text) - 1)
                ' The two folder paths are compared as plain strings. A mismatch shows Msg14 and
                ' leaves txtNCSV unchanged.
                If .InitialDirectory <> InitDir Then
                    MsgBox(DataArea.Msg14, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                End If
                ' Only the file name is stored, because the folder is always CSVPath.
                txtNCSV.Text = InitFile
            End If
        End With
    End Sub

    Private Sub ButtonICSV_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ButtonICSV.Click
        '参照フォームを表示する（OpenFileDialogクラス）
        With Me.OFDCSV
            Dim InitDir As String
            Dim InitFile As String
            .Title = "独立セクション権限CSVファイル選択"
            .FileName = ""
            ' Same folder rule as ButtonNCSV_Click, applied to the independent-section file box.
            .InitialDirectory = DataArea.CSVPath
            .RestoreDirectory = True

            'ダイアログを表示する
            If .ShowDialog() = DialogResult.OK Then
                Dim di As IO.DirectoryInfo
                di = New IO.DirectoryInfo(.FileName)
                InitFile = di.Name
                InitDir = Mid(.FileName, 1, InStr(1, .FileName, "\" & InitFile, CompareMethod.Text) - 1)
                If .InitialDirectory <> InitDir Then
                    MsgBox(DataArea.Msg14, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                End If
                ' Only the file name is kept, because the folder must equal CSVPath.
                txtICSV.Text = InitFile
            End If
        End With
    End Sub

    Private Sub ButtonNDEL_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ButtonNDEL.Click
        ' File and column are cleared together, keeping the both-or-neither rule that ButtonEntry
        ' enforces.
        txtNCSV.Text = ""
        txtNCSVCol.Text = ""

    End Sub

    Private Sub ButtonIDEL_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ButtonIDEL.Click
        ' The independent pair is cleared together for the same both-or-neither rule.
        txtICSV.Text = ""
        txtICSVCol.Text = ""

    End Sub
End Class
