''' <summary>
''' Lets the user register or upgrade a license by choosing a user-count tier in cmbLicense and
''' entering a registrant name and a 12-character key. ButtonReg_Click checks the key against a
''' fixed 8-row table: rows 0 to 6 are exact keys for the first seven tiers, and row 7 is the base
''' for arithmetically derived larger tiers. On a registered install it rejects a key for fewer
''' users than the stored key grants. It then writes the key groups and name into
''' DataArea.ControlInfo and persists them to the database. FormRegister_Load pre-selects the tier
''' that matches the stored key, using the same table.
''' </summary>
Public Class FormRegister

    ''' <summary>
    ''' The M1 to M6 texts are MsgBox bodies; M2 is joined with the tier text and then M3 (first
    ''' registration) or M4 (upgrade) into one message.
    ''' </summary>
    Private M1 As String = "M1 パスワードが違います。"
    Private M2 As String = "M2 有難うございました。ユーザ数= "
    Private M3 As String = " で登録されました。"
    Private M4 As String = " にアップグレードされました。"
    Private M5 As String = "M5 ユーザ数を減らすダウングレードは出来ません。"
    Private M6 As String = "M6 登録者名とパスワードを入力してください。"

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReg.Click

        If txtPWD.Text = "" Or txtRegName.Text = "" Then
            MsgBox(M6, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        ' A valid key is always three 4-character groups, so any other length fails before the
        ' table is built.
        If Len(txtPWD.Text) <> 12 Then
            MsgBox(M1, MsgBoxStyle.OkOnly, DataArea.Title1)
            Exit Sub
        End If

        Dim lisense As Integer
        Dim reguser As String
        ' Eight rows of three 4-digit groups, assigned from integer literals and stored as
        ' strings. Row n for n up to 6 matches combo index n, and row 7 is only a base for higher
        ' tiers. FormRegister_Load holds an identical copy, and both copies must stay in step.
        Dim password(7, 2) As String
        password(0, 0) = 2364
        password(0, 1) = 3133
        password(0, 2) = 7804

        password(1, 0) = 1009
        password(1, 1) = 7225
        password(1, 2) = 5110

        password(2, 0) = 1223
        password(2, 1) = 1201
        password(2, 2) = 2635

        password(3, 0) = 9664
        password(3, 1) = 2139
        password(3, 2) = 7248

        password(4, 0) = 5691
        password(4, 1) = 2892
        password(4, 2) = 9952

        password(5, 0) = 7728
        password(5, 1) = 5675
        password(5, 2) = 7187

        password(6, 0) = 2662
        password(6, 1) = 9972
        password(6, 2) = 4406

        password(7, 0) = 7430
        password(7, 1) = 7383
        password(7, 2) = 7280

        Dim blnVerified As Boolean
        Dim cnt As Integer
        Dim tmpint As Integer
        Dim upgrade As Boolean '更新がダウングレードでないことを示す　Ver 1.0.2.0
        blnVerified = False
        reguser = ""
        With cmbLicense
            If .SelectedIndex >= 0 Then
                '　一般ユーザ用
                If .SelectedIndex <= 6 Then
                    ' The typed key must equal the row's three groups concatenated, so spaces or
                    ' separators make it fail.
                    If txtPWD.Text = password(.SelectedIndex, 0) & password(.SelectedIndex, 1) & password(.SelectedIndex, 2) Then
                        reguser = .SelectedItem
                        ' This index-to-user-count mapping is repeated below for the stored key
                        ' and must match it.
                        Select Case .SelectedIndex
                            Case 0
                                lisense = 100
                            Case 1
                                lisense = 200
                            Case 2
                                lisense = 300
                            Case 3
                                lisense = 500
                            Case 4
                                lisense = 1000
                            Case 5
                                lisense = 1500
                            Case 6
                                lisense = 2000
                        End Select
                        blnVerified = True
                    End If
                    '　それ以上
                Else
                    Dim temp1 As Integer
                    Dim temp2 As Integer
                    Dim temp3 As Integer
                    ' Because And does not short-circuit, all three TryParse calls run. Any
                    ' non-numeric group leaves blnVerified False.
                    If Integer.TryParse(Mid(txtPWD.Text, 1, 4), temp1) And _
                        Integer.TryParse(Mid(txtPWD.Text, 5, 4), temp2) And _
                        Integer.TryParse(Mid(txtPWD.Text, 9, 4), temp3) Then

                        ' Each group becomes its offset from row 7; only these offsets decide the
                        ' tier, not the selected combo text.
                        temp1 = temp1 - Integer.Parse(password(7, 0))
                        temp2 = temp2 - Integer.Parse(password(7, 1))
                        temp3 = temp3 - Integer.Parse(password(7, 2))

                        ' With offset k in the first group, the key is accepted only if the other
                        ' offsets are exactly 2k and 3k. With k = 0 the tier is 2500; with k = 2
                        ' it is 2500 + 1000 = 3500, and reguser becomes "3500人". A negative k is
                        ' rejected.
                        If temp1 >= 0 Then
                            If temp1 = 0 And temp2 = 0 And temp3 = 0 Then
                                blnVerified = True
                                lisense = 2500
                                reguser = Format(lisense) & "人"
                            Else
                                If temp1 * 2 = temp2 And temp1 * 3 = temp3 Then
                                    lisense = 2500 + temp1 * 500
                                    reguser = Format(lisense) & "人"
                                    blnVerified = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End With

        '　認証されたら、おおいぎろライセンス情報ｗ更新の上、DBに書き込む　Ver 1.0.2.0
        If blnVerified = True Then
            Dim tmpint2 As Integer
            ' An evaluation install has no prior tier, so the downgrade check is skipped and the
            ' first-registration message M3 is used.
            If DataArea.ControlInfo.EvalVersion Then
                upgrade = False
            Else

                upgrade = True
                'パスワードが正しかったか？
                tmpint = -1
                tmpint2 = 0

                ' Looks up the currently stored key among the fixed tiers; tmpint stays -1 if none
                ' matches.
                For cnt = 0 To 6   '　20061004

                    If DataArea.ControlInfo.LisenseInfo1 = password(cnt, 0) And _
                        DataArea.ControlInfo.LisenseInfo2 = password(cnt, 1) And _
                        DataArea.ControlInfo.LisenseInfo3 = password(cnt, 2) Then
                        tmpint = cnt
                    End If
                Next

                If tmpint >= 0 Then
                    Select Case tmpint
                        Case 0
                            tmpint2 = 100
                        Case 1
                            tmpint2 = 200
                        Case 2
                            tmpint2 = 300
                        Case 3
                            tmpint2 = 500
                        Case 4
                            tmpint2 = 1000
                        Case 5
                            tmpint2 = 1500
                        Case 6
                            tmpint2 = 2000
                    End Select
                Else
                    ' For a stored key outside rows 0 to 6, its previous user count is rebuilt
                    ' with the same offset rule as above. If it fits no rule, tmpint2 stays 0, and
                    ' any verified key is then accepted.
                    Dim temp1 As Integer
                    Dim temp2 As Integer
                    Dim temp3 As Integer
                    temp1 = Integer.Parse(DataArea.ControlInfo.LisenseInfo1)
                    temp2 = Integer.Parse(DataArea.ControlInfo.LisenseInfo2)
                    temp3 = Integer.Parse(DataArea.ControlInfo.LisenseInfo3)
                    temp1 = temp1 - Integer.Parse(password(7, 0))
                    temp2 = temp2 - Integer.Parse(password(7, 1))
                    temp3 = temp3 - Integer.Parse(password(7, 2))
                    If temp1 >= 0 Then
                        If temp1 = 0 And temp2 = 0 And temp3 = 0 Then
                            tmpint2 = 2500
                        Else
                            If temp1 * 2 = temp2 And temp1 * 3 = temp3 Then
                                tmpint2 = 2500 + temp1 * 500
                            End If
                        End If
                    End If
                End If

                ' Equal counts pass, so re-entering the current tier's key counts as an upgrade
                ' and shows M4.
                If lisense < tmpint2 Then
                    MsgBox(M5, MsgBoxStyle.OkOnly, DataArea.Title1)
                    Exit Sub
                End If

            End If

            ' The three groups are stored separately, which is the form both the lookup above and
            ' FormRegister_Load compare against.
            DataArea.ControlInfo.LisenseInfo1 = Mid(txtPWD.Text, 1, 4)
            DataArea.ControlInfo.LisenseInfo2 = Mid(txtPWD.Text, 5, 4)
            DataArea.ControlInfo.LisenseInfo3 = Mid(txtPWD.Text, 9, 4)
            DataArea.ControlInfo.RegName = txtRegName.Text
            DataArea.ControlInfo.EvalVersion = False

            Dim buf As String = ""
            ' ControlInfo is assigned first, then buf goes to RecordUpdate for the ControlInfo
            ' table.
            SQLCreate.ControlInfoValues(buf)
            ' Any failure to open, update or close the database stops the whole application
            ' through End.
            If DBFunction.DBOpen(DBFunction.cn1, "VelvoMex1", "36") = False Then End
            If DBFunction.RecordUpdate(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, "VelvoMex1", "ControlInfo", "", "", buf, "37") = False Then End
            If DBFunction.DBClose(DBFunction.cn1, "38") = False Then End
            Dim messg As String
            If upgrade = False Then
                messg = M3 '　Ver 1.0.2.0
            Else
                messg = M4
            End If
            ' For example, an upgrade to the 3500 tier shows M2, then "3500人", then M4.
            MsgBox(M2 & reguser & messg, MsgBoxStyle.OkOnly, DataArea.Title1)
            Me.Close()
        Else
            ' Both a wrong key and a key that fails the arithmetic rule end here with M1, and the
            ' form stays open.
            MsgBox(M1, MsgBoxStyle.OkOnly, DataArea.Title1)
        End If

    End Sub

    Private Sub FormRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cnt As Integer
        Dim tmpint As Integer
        ' A copy of the table in ButtonReg_Click; only the rows are compared here.
        Dim password(7, 2) As String
        password(0, 0) = 2364
        password(0, 1) = 3133
        password(0, 2) = 7804

        password(1, 0) = 1009
        password(1, 1) = 7225
        password(1, 2) = 5110

        password(2, 0) = 1223
        password(2, 1) = 1201
        password(2, 2) = 2635

        password(3, 0) = 9664
        password(3, 1) = 2139
        password(3, 2) = 7248

        password(4, 0) = 5691
        password(4, 1) = 2892
        password(4, 2) = 9952

        password(5, 0) = 7728
        password(5, 1) = 5675
        password(5, 2) = 7187

        password(6, 0) = 2662
        password(6, 1) = 9972
        password(6, 2) = 4406

        password(7, 0) = 7430
        password(7, 1) = 7383
        password(7, 2) = 7280

        ' Only registered installs pre-fill the form; evaluation installs leave the name and tier
        ' empty.
        If DataArea.ControlInfo.EvalVersion = False Then
            txtRegName.Text = DataArea.ControlInfo.RegName
            'パスワードが正しかったか？
            tmpint = -1
            For cnt = 0 To 6   '　20061004
                If DataArea.ControlInfo.LisenseInfo1 = password(cnt, 0) And _
                    DataArea.ControlInfo.LisenseInfo2 = password(cnt, 1) And _
                    DataArea.ControlInfo.LisenseInfo3 = password(cnt, 2) Then
                    tmpint = cnt
                End If
            Next

            ' Ver 1.0.2.2
            If tmpint = -1 Then
                ' A stored key matching none of rows 0 to 6 is taken as a derived tier, which
                ' selects index 7. The combo must hold at least eight items for this.
                tmpint = 7
            End If

            cmbLicense.SelectedIndex = tmpint
        End If
    End Sub



End Class
