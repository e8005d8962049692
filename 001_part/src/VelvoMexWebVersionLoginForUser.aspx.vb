Partial Public Class VelvoMexWebVersionLoginForUser
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Rcode As String = ""

        'ﾌﾞﾗｳｻﾞに保存しない
        Response.Cache.SetCacheability(HttpCacheability.NoCache)

        With Master
            '制御情報取得
            .ControlRead(.cn1, .ControlInfo, True, Rcode)
            ' Control info is read on every load and saved in Session before any login, so the
            ' self-entry page and later pages have it.
            If Rcode <> "" Then
                Select Case Rcode
                    Case "2005"
                        Session("EMsg") = Session("Msg2005") & "(" & "2050" & ")"
                    Case "2006"
                        Session("EMsg") = Session("Msg2006") & "(" & "2051" & ")"
                    Case "2007"
                        Session("EMsg") = Session("Msg2007") & "(" & "2052" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
            Session("ControlInfo") = .ControlInfo
            ' The self-entry link appears only when ControlInfo.SelfEntry is on; VelvoMexSelfEntry
            ' checks the same flag again itself.
            HyperLinkSelfEntry.Visible = .ControlInfo.SelfEntry

            '運転状態確認
            .OnlineCheck()
        End With

        txtUID.Focus()
    End Sub

    ' ユーザ情報取得(ユーザIDなし・該当なし・脱会はメッセージを出してFalse)
    Private Function UserFind(ByVal UID As String) As Boolean
        ' Used by both login and password recovery; on True, Master.UserInfo holds the user that
        ' was found.
        Dim Rcode As String = ""

        lblMsg.Text = ""
        ' An empty ID is rejected before any database access.
        If UID = "" Then
            lblMsg.Text = Session("Msg2001")
            Return False
        End If

        With Master
            .SelfUserInfoGet(.cn2, .cmd2, .dr2, UID, .UserInfo, Rcode)
            If Rcode <> "" Then
                Select Case Rcode
                    Case "0"
                        ' 該当なしの時はユーザ情報が開いたまま
                        .UserInfoClose(.cn2, Rcode)
                        ' A successful close reports "not found" (Msg2008); a failed close is
                        ' reported as Msg2013 with phase 2055.
                        If Rcode = "" Then
                            lblMsg.Text = Session("Msg2008")
                            Return False
                        End If
                        Session("EMsg") = Session("Msg2013") & "(" & "2055" & ")"
                    Case "2010"
                        Session("EMsg") = Session("Msg2010") & "(" & "2053" & ")"
                    Case "2011"
                        Session("EMsg") = Session("Msg2011") & "(" & "2054" & ")"
                    Case "2012"
                        Session("EMsg") = Session("Msg2012") & "(" & "2054" & ")"
                    Case "2013"
                        Session("EMsg") = Session("Msg2013") & "(" & "2055" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
            ' 脱会したユーザはユーザIDなしと同じに扱う
            If .UserInfo.CloseMark Then
                lblMsg.Text = Session("Msg2008")
                Return False
            End If
        End With
        Return True
    End Function

    Protected Sub ButtonLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLogin.Click
        Dim Rcode As String = ""
        Dim UID As String

        UID = txtUID.Text
        If UserFind(UID) = False Then
            Exit Sub
        End If

        With Master
            ' The typed password must equal the stored one exactly.
            If .UserInfo.PWD <> txtPWD.Text Then
                lblMsg.Text = Session("Msg2009")
                Exit Sub
            End If

            '二重ログイン確認
            .WkDBRead1(.cn6, .cmd6, .dr6, UID, .WkDB, Rcode)
            ' An empty code is treated as an existing login and refused; "0" lets the login
            ' continue, and any other code is an error.
            If Rcode = "" Then
                lblMsg.Text = Session("Msg2018")
                Exit Sub
            End If
            If Rcode <> "0" Then
                Select Case Rcode
                    Case "2014"
                        Session("EMsg") = Session("Msg2014") & "(" & "2056" & ")"
                    Case "2015"
                        Session("EMsg") = Session("Msg2015") & "(" & "2057" & ")"
                    Case "2016"
                        Session("EMsg") = Session("Msg2016") & "(" & "2057" & ")"
                    Case "2017"
                        Session("EMsg") = Session("Msg2017") & "(" & "2058" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If

            '実行ファイル書込み(CheckOn:VelvoMexTimeOutの監視対象)
            .WkDB.UID = UID
            ' LastAction starts at the login time; Session("DBKey2") receives the same time, which
            ' later pages pass to CommonPrep and Logout.
            .WkDB.LoginTime = Now
            .WkDB.LastAction = .WkDB.LoginTime
            .WkDB.CheckOn = True
            ' Reset so that the "0" left by WkDBRead1 can't be taken as a write failure.
            Rcode = ""
            .WkDBWrite(.cn6, .cmd6, .dr6, UID, .WkDB, Rcode)
            If Rcode <> "" Then
                Select Case Rcode
                    Case "2014"
                        Session("EMsg") = Session("Msg2014") & "(" & "2059" & ")"
                    Case "2019"
                        Session("EMsg") = Session("Msg2019") & "(" & "2060" & ")"
                    Case "2017"
                        Session("EMsg") = Session("Msg2017") & "(" & "2061" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If

            ' Later pages restore the user record and the login keys from these entries.
            Session("DBKey1") = UID
            Session("DBKey2") = .WkDB.LoginTime
            Session("UserInfo") = .UserInfo
            Session("UName") = .UserInfo.Name

            'ﾛｸﾞ出力(2001)
            .LogWkClear(.LogFile)
            .LogFile.LogDate = Now
            .LogFile.LogCode = "2001"
            .LogFile.UID = .UserInfo.UID
            .LogFile.Name = .UserInfo.Name
            .LogFile.LogData1 = .UserInfo.SCode
            ' Logged with code "2001" and kind 1. A write failure sends the user to the error page
            ' even though the login record was already written.
            .LogSelectWrite(.cn5, .cmd5, .dr5, .ControlInfo, 1, .LogFile, Rcode)
            If Rcode <> "" Then
                Select Case Rcode
                    Case "2020"
                        Session("EMsg") = Session("Msg2020") & "(" & "2066" & ")"
                    Case "2021"
                        Session("EMsg") = Session("Msg2021") & "(" & "2067" & ")"
                    Case "2022"
                        Session("EMsg") = Session("Msg2022") & "(" & "2068" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
        End With

        ' Reached only when the password check, the work-record write and the log write all
        ' succeeded.
        Response.Redirect("VelvoMexMenu.aspx")
    End Sub

    ' パスワード回復:質問と答えが合えばパスワードをメール送信
    Protected Sub ButtonPWDSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPWDSend.Click
        Dim MailTo As String

        If UserFind(txtUID.Text) = False Then
            Exit Sub
        End If

        With Master
            ' Recovery needs both a registered question (not negative) and an answer.
            If .UserInfo.Question < 0 Or .UserInfo.Answer = "" Then
                lblMsg.Text = Session("Msg2023")
                Exit Sub
            End If
            ' The chosen question and the typed answer must both match exactly.
            If .UserInfo.Question <> CInt(DDLQuestion.SelectedValue) Or .UserInfo.Answer <> txtAnswer.Text Then
                lblMsg.Text = Session("Msg2004")
                Exit Sub
            End If
            ' Mail goes to DAddr, or to RAddr if DAddr is empty.
            MailTo = .UserInfo.DAddr
            If MailTo = "" Then
                MailTo = .UserInfo.RAddr
            End If
            If MailTo = "" Then
                lblMsg.Text = Session("Msg2003")
                Exit Sub
            End If
            If .ControlInfo.SMTPServer = "" Or .ControlInfo.SenderAddr = "" Then
                lblMsg.Text = Session("Msg2024")
                Exit Sub
            End If
            ' The body is the session's header texts placed around the stored password.
            If .MailSend(.ControlInfo, MailTo, Session("RecoverSubject"), Session("RecoverContentsHeader1") & .UserInfo.PWD & Session("RecoverContentsHeader2")) Then
                lblMsg.Text = Session("Msg2002")
            Else
                lblMsg.Text = Session("Msg2032")
            End If
        End With
    End Sub

End Class
