Partial Public Class VelvoMexMenu
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim DBKey1 As String
        Dim DBKey2 As Date

        'ﾌﾞﾗｳｻﾞに保存しない
        Response.Cache.SetCacheability(HttpCacheability.NoCache)

        ' The login page sets these to the user ID and login time; they are passed to CommonPrep.
        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))
        With Master
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)

            '初期処理(ログイン・時間制限確認)
            .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "2070")

            lblUID.Text = .UserInfo.UID
            lblName.Text = .UserInfo.Name
        End With
    End Sub

    Protected Sub ButtonLogout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLogout.Click
        Dim rtn As String = ""
        Dim UID As String
        Dim DBKey2 As Date

        With Master
            'ﾛｸﾞ出力(2002)
            .LogWkClear(.LogFile)
            ' The logout is logged with code "2002" and kind 1 before Logout runs. A failed log
            ' write redirects, which ends the request, so Logout is then not called.
            .LogFile.LogDate = Now
            .LogFile.LogCode = "2002"
            .LogFile.UID = .UserInfo.UID
            .LogFile.Name = .UserInfo.Name
            .LogFile.LogData1 = .UserInfo.SCode
            .LogSelectWrite(.cn2, .cmd2, .dr2, .ControlInfo, 1, .LogFile, rtn)
            If rtn <> "" Then
                Select Case rtn
                    Case "2020"
                        Session("EMsg") = Session("Msg2020") & "(" & "2071" & ")"
                    Case "2021"
                        Session("EMsg") = Session("Msg2021") & "(" & "2072" & ")"
                    Case "2022"
                        Session("EMsg") = Session("Msg2022") & "(" & "2073" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If

            ' Logout takes the user ID from UserInfo, which at login is the same value that was
            ' stored as DBKey1.
            UID = .UserInfo.UID
            DBKey2 = CDate(Session("DBKey2"))
            .Logout(.cn3, .cmd3, .dr3, UID, DBKey2, rtn)
            If rtn <> "" Then
                ' A code outside the listed cases still redirects and shows whatever
                ' Session("EMsg") already held.
                Select Case rtn
                    Case "2014"
                        Session("EMsg") = Session("Msg2014") & "(" & "2074" & ")"
                    Case "2019"
                        Session("EMsg") = Session("Msg2019") & "(" & "2075" & ")"
                    Case "2017"
                        Session("EMsg") = Session("Msg2017") & "(" & "2076" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
        End With

        ' Reached only when both the log write and Logout returned an empty code.
        Response.Redirect("VelvoMexLogout.aspx")
    End Sub

End Class
