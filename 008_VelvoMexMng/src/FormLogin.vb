''' <summary>
''' A login dialog checks a user ID against the UserInfo table in VelvoMex2, either logging the user
''' in or, for password recovery, showing the stored password once the saved question and answer
''' match. Each handler opens the database, escapes the ID into a WHERE clause, counts matches,
''' loads the single row through UserInfoRead and closes the connection. Any failed database helper
''' ends the application. A successful login sets LoginCheck and AdminInfo before the form closes. A
''' wrong password can still pass through SPWDCheck's rotating super password, whose new position is
''' written to VelvoMex1 via ControlWrite.
''' </summary>
Public Class FormLogin

    ''' <summary>
    ''' Eleven entries, indexes 0 to 10, used as a cycle in which only the entry after the one held
    ''' in ControlInfo.SuperPWD is accepted.
    ''' </summary>
    Private SPWD() = {"SUPER_PASSWORD_00", "SUPER_PASSWORD_01", "SUPER_PASSWORD_02", "SUPER_PASSWORD_03", _
           "SUPER_PASSWORD_04", "SUPER_PASSWORD_05", "SUPER_PASSWORD_06", "SUPER_PASSWORD_07", "SUPER_PASSWORD_08", "SUPER_PASSWORD_09", _
            "SUPER_PASSWORD_10"}

    ''' <summary>
    ''' End stops the whole application, not only this form.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        End

    End Sub

    Private Sub ButtonEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnter.Click


        'Answerの入力が確認されたらPWDを表示する。

        'ユーザIDの入力がされているか確認
        If TextID.Text = "" Then
            MsgBox(Msg5, ,Title1)
            Exit Sub
        End If

        ' With no security question chosen, the handler returns without showing any message.
        If cmbQ.SelectedIndex < 0 Then
            Exit Sub
        End If


        'データベースOpen
        If DBOpen(cn1, "VelvoMex2", "9") = False Then
            End
        End If

        'ユーザが存在しているか確認
        Dim RecordCount As Integer

        'RecordCount取得
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "UID= '" & Replace(TextID.Text, "'", "''") & "'", _
                          RecordCount, "10") = False Then
            End
        End If

        ' Only an exact single match goes on; zero or duplicate rows show nothing and just reach
        ' the final DBClose.
        If RecordCount = 1 Then

            'データの取得
            RecordCount = 0
            ' Doubling single quotes keeps an ID such as O'Neil inside the SQL string literal.
            If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "UID= '" & Replace(TextID.Text, "'", "''") & "'", _
                     RecordCount, "11") = False Then
                End
            End If

            'データの読み込み
            UserInfoRead(dr1, UserInfo)

            'Answerが合っているか確認
            If UserInfo.Question = cmbQ.SelectedIndex And UserInfo.Answer = TextA.Text Then
                '合っていたらPWDを表示
                LabelPwd.Text = UserInfo.PWD
                LabelPwd.Visible = True
            Else
                '合っていなかった場合
                MsgBox(Msg2, ,Title1)
            End If

        End If


        'データベースClose
        If DBClose(cn1, "12") = False Then
            End
        End If

    End Sub

    Private Sub ButtonLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogin.Click

        'ユーザIDの入力がされているか確認
        If TextID.Text = "" Then
            MsgBox(Msg5, , Title1)
            Exit Sub
        End If

        'データベースOpen
        If DBOpen(cn1, "VelvoMex2", "4") = False Then
            End
        End If

        'ユーザが存在しているか確認
        Dim RecordCount As Integer

        'RecordCount取得
        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "UID= '" & Replace(TextID.Text, "'", "''") & "'", _
                          RecordCount, "5") = False Then
            End
        End If

        ' Both a missing ID and a duplicated ID end in the Msg1 branch below.
        If RecordCount = 1 Then

            'データの取得
            RecordCount = 0
            If RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "UID= '" & Replace(TextID.Text, "'", "''") & "'", _
                     RecordCount, "6") = False Then
                End
            End If


            'データの読み込み
            UserInfoRead(dr1, UserInfo)

            'パスワードが合っているか確認
            LoginCheck = False
            ' A matching password logs in only when UserInfo.Kind is False; otherwise Msg3 is
            ' shown.
            If UserInfo.PWD = TextPwd.Text Then
                '合っていたらログイン
                If UserInfo.Kind = False Then
                    LoginCheck = True
                    AdminInfo = UserInfo

                    'データベースClose
                    If DBClose(cn1, "7") = False Then
                        End
                    End If
                    Close()

                Else
                    '管理者ではない場合
                    MsgBox(Msg3, ,Title1)
                End If
            Else
                'パスワードがあっていない場合
                If SPWDCheck() = True Then
                    'スーパーパスワードが合っていた場合
                    If UserInfo.Kind = False Then
                        LoginCheck = True
                        AdminInfo = UserInfo

                        'データベースClose
                        If DBClose(cn1, "571") = False Then
                            End
                        End If
                        'ControlInfo書込み
                        If DBOpen(cn1, "VelvoMex1", "572") = False Then
                            End
                        End If

                        ' SPWDCheck has already advanced ControlInfo.SuperPWD, so this writes the
                        ' next expected position to VelvoMex1.
                        ControlWrite(ControlInfo)

                        If DBClose(cn1, "573") = False Then
                            End
                        End If
                        Close()
                    Else
                        '管理者ではない場合
                        MsgBox(Msg3, , Title1)
                    End If

                Else
                    'スーパーパスワードが合っていない場合
                    MsgBox(Msg1, , Title1)
                End If

            End If

        Else
            'ユーザがいない場合
            MsgBox(Msg1, ,Title1)

        End If

        'データベースClose
        If DBClose(cn1, "8") = False Then
            End
        End If

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'スーパーパスワードが正しい場合はTrueを返す
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Function SPWDCheck() As Boolean
        Dim i As Integer
        Dim SPWDCheckF As Boolean = False
        ' The loop starts at 1, so typing SPWD(0) never matches; that entry only serves as the
        ' predecessor of SPWD(1).
        For i = 1 To 10
            If TextPwd.Text = SPWD(i) Then
                ' The typed entry must be the one right after the stored one: with SPWD(3) stored,
                ' only SPWD(4) passes, and SPWD(4) becomes the stored value.
                If ControlInfo.SuperPWD = SPWD(i - 1) Then
                    SPWDCheckF = True
                    '合っていたら次のSPasswdに変える
                    ControlInfo.SuperPWD = SPWD(i)
                    ' With SPWD(9) stored, typing SPWD(10) passes and the stored value wraps to
                    ' SPWD(0), so SPWD(1) is expected next.
                    If i = 10 Then
                        ControlInfo.SuperPWD = SPWD(0)
                    End If
                    Exit For
                End If
            End If
        Next
        ' On no match this is False and ControlInfo is left unchanged.
        Return SPWDCheckF
    End Function

End Class
