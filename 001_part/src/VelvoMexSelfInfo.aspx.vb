Partial Public Class VelvoMexSelfInfo
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim DBKey1 As String
        Dim DBKey2 As Date

        'ﾌﾞﾗｳｻﾞに保存しない
        Response.Cache.SetCacheability(HttpCacheability.NoCache)

        DBKey1 = CStr(Session("DBKey1"))
        DBKey2 = CDate(Session("DBKey2"))
        With Master
            .ControlInfo = CType(Session("ControlInfo"), MP.ControlInfo_STR)
            .UserInfo = CType(Session("UserInfo"), MP.UserInfo_STR)

            '初期処理(ログイン・時間制限確認)
            .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "2090")

            lblUID.Text = .UserInfo.UID
            ' The form is filled from the stored record only on the first request, so a postback
            ' keeps the user's edits.
            If Not IsPostBack Then
                VelvoMexSelfEntry.FormWrite(txtName, txtRole, txtDOB, txtAddr, txtTelNo, txtDAddr, txtRAddr, DDLQuestion, txtAnswer, txtFree, .UserInfo)
            End If
        End With
    End Sub

    Protected Sub ButtonUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonUpdate.Click
        Dim Rcode As String = ""
        Dim Old As MP.UserInfo_STR
        Dim UIF As MP.UserInfo_STR
        Dim MailTo As String

        lblMsg.Text = ""
        With Master
            ' 現在のユーザ情報(ユーザ情報は開いたまま)
            .SelfUserInfoGetNoClose(.cn2, .cmd2, .dr2, .UserInfo.UID, .UserInfo, Rcode)
            ' The record is read again so that Old holds the stored state. Both a found ("") and a
            ' not-found ("0") result close the record, after which Rcode carries the close result;
            ' only a code left over redirects.
            If Rcode = "" Or Rcode = "0" Then
                .UserInfoClose(.cn2, Rcode)
            End If
            If Rcode <> "" Then
                Select Case Rcode
                    Case "2010"
                        Session("EMsg") = Session("Msg2010") & "(" & "2091" & ")"
                    Case "2011"
                        Session("EMsg") = Session("Msg2011") & "(" & "2092" & ")"
                    Case "2012"
                        Session("EMsg") = Session("Msg2012") & "(" & "2092" & ")"
                    Case "2013"
                        Session("EMsg") = Session("Msg2013") & "(" & "2093" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
            Old = .UserInfo
            ' UIF starts as the stored record, so fields that FormRead doesn't set, such as UID,
            ' SCode and the password, carry over.
            UIF = Old

            If VelvoMexSelfEntry.FormRead(txtName, txtRole, txtDOB, txtAddr, txtTelNo, txtDAddr, txtRAddr, DDLQuestion, txtAnswer, txtFree, UIF) = False Then
                lblMsg.Text = Session("MsgE006")
                Exit Sub
            End If
            ' EssCheck runs on the merged record, so a required field left empty on the form fails
            ' here.
            If VelvoMexSelfEntry.EssCheck(.ControlInfo, UIF) = False Then
                lblMsg.Text = Session("Msg2025")
                Exit Sub
            End If
            ' パスワードは入力された時だけ変更
            If txtPWD.Text <> "" Then
                If txtPWD.Text <> txtPWD2.Text Then
                    lblMsg.Text = Session("Msg2026")
                    Exit Sub
                End If
                UIF.PWD = txtPWD.Text
            End If

            ' The record is updated by UID; the password stays the old one unless new password
            ' fields were entered.
            .UserInfoUpdate(.cn2, .cmd2, .dr2, UIF.UID, UIF, Rcode)
            If Rcode <> "" Then
                Select Case Rcode
                    Case "2010"
                        Session("EMsg") = Session("Msg2010") & "(" & "2094" & ")"
                    Case "2027"
                        Session("EMsg") = Session("Msg2027") & "(" & "2094" & ")"
                    Case "2013"
                        Session("EMsg") = Session("Msg2013") & "(" & "2094" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
            ' Session is updated so that other pages show the new name and values.
            .UserInfo = UIF
            Session("UserInfo") = UIF
            Session("UName") = UIF.Name

            ' 変更ごとのﾛｸﾞ出力(2003～2008)
            If UIF.PWD <> Old.PWD Then
                ' Each changed group gets its own log entry with kinds 2 to 7 for LogSelectWrite;
                ' only address and role changes record before and after values.
                ChangeLog(2, "2003", "", "")
            End If
            If UIF.Question <> Old.Question Or UIF.Answer <> Old.Answer Then
                ChangeLog(3, "2004", "", "")
            End If
            If UIF.DAddr <> Old.DAddr Then
                ChangeLog(4, "2005", Old.DAddr, UIF.DAddr)
            End If
            If UIF.RAddr <> Old.RAddr Then
                ChangeLog(5, "2006", Old.RAddr, UIF.RAddr)
            End If
            If UIF.Role <> Old.Role Then
                ChangeLog(6, "2007", Old.Role, UIF.Role)
            End If
            If UIF.Name <> Old.Name Or UIF.DOB <> Old.DOB Or UIF.Addr <> Old.Addr Or UIF.TelNo <> Old.TelNo Or UIF.Free <> Old.Free Then
                ChangeLog(7, "2008", "", "")
            End If
            lblMsg.Text = Session("Msg2034")

            ' パスワード変更のお知らせメール
            If UIF.PWD <> Old.PWD Then
                ' The notice goes to DAddr, or to RAddr if DAddr is empty, and is skipped silently
                ' without an address or mail settings. A send failure only changes the message,
                ' because the update is already saved.
                MailTo = UIF.DAddr
                If MailTo = "" Then
                    MailTo = UIF.RAddr
                End If
                If MailTo <> "" And .ControlInfo.SMTPServer <> "" And .ControlInfo.SenderAddr <> "" Then
                    If .MailSend(.ControlInfo, MailTo, Session("ChangeSubject"), Session("ChangeContentsHeader1") & Old.PWD & Session("ChangeContentsHeader2") & UIF.PWD & Session("ChangeContentsHeader3")) = False Then
                        lblMsg.Text = Session("Msg2032")
                    End If
                End If
            End If
        End With
    End Sub

    ' 自己情報変更のﾛｸﾞ出力(Kind:LogSelectWriteの種別)
    Private Sub ChangeLog(ByVal Kind As Integer, ByVal LogCode As String, ByVal Before As String, ByVal After As String)
        ' Fills the shared LogFile record and writes it. A failure redirects and ends the request,
        ' so later logs in ButtonUpdate_Click are not written.
        Dim Rcode As String = ""

        With Master
            .LogWkClear(.LogFile)
            .LogFile.LogDate = Now
            .LogFile.LogCode = LogCode
            .LogFile.UID = .UserInfo.UID
            .LogFile.Name = .UserInfo.Name
            .LogFile.LogData1 = .UserInfo.SCode
            .LogFile.LogData2 = Before
            .LogFile.LogData3 = After
            .LogSelectWrite(.cn5, .cmd5, .dr5, .ControlInfo, Kind, .LogFile, Rcode)
            If Rcode <> "" Then
                Select Case Rcode
                    Case "2020"
                        Session("EMsg") = Session("Msg2020") & "(" & "2095" & ")"
                    Case "2021"
                        Session("EMsg") = Session("Msg2021") & "(" & "2096" & ")"
                    Case "2022"
                        Session("EMsg") = Session("Msg2022") & "(" & "2097" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
        End With
    End Sub

    Protected Sub ButtonReturn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonReturn.Click
        Response.Redirect("VelvoMexMenu.aspx")
    End Sub

End Class
