Partial Public Class VelvoMexSelfEntry
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Rcode As String = ""

        'ﾌﾞﾗｳｻﾞに保存しない
        Response.Cache.SetCacheability(HttpCacheability.NoCache)

        With Master
            '制御情報取得
            .ControlRead(.cn1, .ControlInfo, True, Rcode)
            ' This page reads the control info itself instead of calling CommonPrep, and saves it
            ' in Session for later pages.
            If Rcode <> "" Then
                Select Case Rcode
                    Case "2005"
                        Session("EMsg") = Session("Msg2005") & "(" & "2080" & ")"
                    Case "2006"
                        Session("EMsg") = Session("Msg2006") & "(" & "2081" & ")"
                    Case "2007"
                        Session("EMsg") = Session("Msg2007") & "(" & "2082" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
            Session("ControlInfo") = .ControlInfo

            '運転状態確認
            .OnlineCheck()
            ' 自己登録しない設定の時はログイン画面へ
            If .ControlInfo.SelfEntry = False Then
                Response.Redirect("VelvoMexWebVersionLoginForUser.aspx")
            End If
        End With
        lblSection.Text = Session("SelfEntSectionName")
    End Sub

    Protected Sub ButtonEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEntry.Click
        Dim Rcode As String = ""
        Dim UserCount As Integer
        Dim Written As Boolean
        ' The new record combines form input with values held in Session for the self-entry
        ' section: the section code, plus the rights file names and column codes that RightGet
        ' later reads from UserInfo.
        Dim UIF As New MP.UserInfo_STR

        lblMsg.Text = ""
        With UIF
            .EntryDate = Now
            .UID = txtUID.Text
            .PWD = txtPWD.Text
            .Kind = True                                ' 一般ユーザ
            .SCode = Session("SelfEntSection")
            .CloseMark = False
            .Closedate = Now
            .NRightFName = Session("NRightFName")
            .NRightColCode = Session("NRightColCode")
            .IRightFName = Session("IRightFName")
            .IRightColCode = Session("IRightColCode")
        End With
        ' Checks run in this order: birth-date format, required fields, password match, user
        ' count, then duplicate ID. Each failure before the database steps only sets lblMsg.
        If FormRead(txtName, txtRole, txtDOB, txtAddr, txtTelNo, txtDAddr, txtRAddr, DDLQuestion, txtAnswer, txtFree, UIF) = False Then
            lblMsg.Text = Session("MsgE006")
            Exit Sub
        End If
        ' Or evaluates all three terms, so EssCheck runs even when the ID or password is empty;
        ' the message is the same either way.
        If UIF.UID = "" Or UIF.PWD = "" Or EssCheck(Master.ControlInfo, UIF) = False Then
            lblMsg.Text = Session("Msg2025")
            Exit Sub
        End If
        If txtPWD.Text <> txtPWD2.Text Then
            lblMsg.Text = Session("Msg2026")
            Exit Sub
        End If

        With Master
            ' 登録ユーザ数の上限(ライセンスのユーザ数)
            If .UserCountGet(.cn2, .cmd2, .dr2, UserCount, Rcode) = False Then
                Select Case Rcode
                    Case "2010"
                        Session("EMsg") = Session("Msg2010") & "(" & "2083" & ")"
                    Case "2011"
                        Session("EMsg") = Session("Msg2011") & "(" & "2084" & ")"
                    Case "2013"
                        Session("EMsg") = Session("Msg2013") & "(" & "2085" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
            ' Example: a license for 100 users with 100 already registered gives 101 > 100, so the
            ' entry is refused. When LisenseUserCount returns 0, every entry is refused.
            If UserCount + 1 > LisenseUserCount(.ControlInfo) Then
                lblMsg.Text = Session("Msg2033")
                Exit Sub
            End If

            ' 同じユーザIDの有無を確かめて登録(ユーザ情報は開いたまま)
            .SelfUserInfoGetNoClose(.cn2, .cmd2, .dr2, UIF.UID, .UserInfo, Rcode)
            ' An empty code means the ID is already taken, so the record is closed and MsgE005
            ' shown. A code of "0" means the ID is free, and the new user is written. Both paths
            ' close the record, and a failed close falls through to the error mapping below.
            Select Case Rcode
                Case ""
                    .UserInfoClose(.cn2, Rcode)
                    If Rcode = "" Then
                        lblMsg.Text = Session("MsgE005")
                        Exit Sub
                    End If
                Case "0"
                    .UserInfoWriteNoClose(.cn2, .cmd2, .dr2, UIF, Rcode)
                    ' Written is taken before UserInfoClose overwrites Rcode. A failed write is
                    ' reported as 2027 even when the close succeeds, while a successful write with
                    ' a failed close reports the close's code.
                    Written = (Rcode = "")
                    .UserInfoClose(.cn2, Rcode)
                    If Written = False Then
                        Rcode = "2027"
                    End If
            End Select
            If Rcode <> "" Then
                Select Case Rcode
                    Case "2010"
                        Session("EMsg") = Session("Msg2010") & "(" & "2086" & ")"
                    Case "2011"
                        Session("EMsg") = Session("Msg2011") & "(" & "2087" & ")"
                    Case "2012"
                        Session("EMsg") = Session("Msg2012") & "(" & "2087" & ")"
                    Case "2013"
                        Session("EMsg") = Session("Msg2013") & "(" & "2088" & ")"
                    Case "2027"
                        Session("EMsg") = Session("Msg2027") & "(" & "2089" & ")"
                End Select
                Response.Redirect("OtherError.aspx")
            End If
        End With

        lblMsg.Text = Session("Msg2034")
        ' Disabling the button stops the same form from being submitted again after a successful
        ' entry.
        ButtonEntry.Enabled = False
    End Sub

    Protected Sub ButtonReturn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonReturn.Click
        Response.Redirect("VelvoMexWebVersionLoginForUser.aspx")
    End Sub

    '*******************************************************************************
    '*  画面の入力項目(自己登録・自己情報変更で共通)をユーザ情報にセット
    '*  Return  : 生年月日(yyyymmdd)が正しくなければ False
    '*******************************************************************************
    Friend Shared Function FormRead(ByVal txtName As TextBox, ByVal txtRole As TextBox, ByVal txtDOB As TextBox, ByVal txtAddr As TextBox, _
                                    ByVal txtTelNo As TextBox, ByVal txtDAddr As TextBox, ByVal txtRAddr As TextBox, _
                                    ByVal DDLQuestion As DropDownList, ByVal txtAnswer As TextBox, ByVal txtFree As TextBox, _
                                    ByRef UIF As MP.UserInfo_STR) As Boolean
        ' Every text field is copied before the birth date is checked, so the other fields are
        ' already set even when False is returned.
        UIF.Name = txtName.Text
        UIF.Role = txtRole.Text
        UIF.Addr = txtAddr.Text
        UIF.TelNo = txtTelNo.Text
        UIF.DAddr = txtDAddr.Text
        UIF.RAddr = txtRAddr.Text
        ' A negative Question value means no question was chosen; EssCheck and the
        ' password-recovery button treat it as unset.
        UIF.Question = CInt(DDLQuestion.SelectedValue)
        UIF.Answer = txtAnswer.Text
        UIF.Free = txtFree.Text
        ' -1 marks "no birth date"; EssCheck and FormWrite test for it.
        UIF.DOB = -1
        If txtDOB.Text = "" Then
            Return True
        End If
        ' The date must be exactly eight digits, read as yyyymmdd.
        If txtDOB.Text.Length <> 8 Or Not IsNumeric(txtDOB.Text) Then
            Return False
        End If
        UIF.DOB = Integer.Parse(txtDOB.Text)
        ' The number is formatted as yyyy/mm/dd and checked with IsDate, so a month part of 13
        ' fails; UIF.DOB keeps the parsed value even then.
        Return IsDate(Format(UIF.DOB, "0000/00/00"))
    End Function

    ' ユーザ情報を画面の入力項目に表示
    Friend Shared Sub FormWrite(ByVal txtName As TextBox, ByVal txtRole As TextBox, ByVal txtDOB As TextBox, ByVal txtAddr As TextBox, _
                                ByVal txtTelNo As TextBox, ByVal txtDAddr As TextBox, ByVal txtRAddr As TextBox, _
                                ByVal DDLQuestion As DropDownList, ByVal txtAnswer As TextBox, ByVal txtFree As TextBox, _
                                ByVal UIF As MP.UserInfo_STR)
        txtName.Text = UIF.Name
        txtRole.Text = UIF.Role
        txtDOB.Text = ""
        ' Only a positive value is shown, so the -1 marker appears as an empty box.
        If UIF.DOB > 0 Then
            txtDOB.Text = UIF.DOB.ToString
        End If
        txtAddr.Text = UIF.Addr
        txtTelNo.Text = UIF.TelNo
        txtDAddr.Text = UIF.DAddr
        txtRAddr.Text = UIF.RAddr
        ' The stored Question must be one of the list's values for this assignment to work.
        DDLQuestion.SelectedValue = UIF.Question.ToString
        txtAnswer.Text = UIF.Answer
        txtFree.Text = UIF.Free
    End Sub

    '*******************************************************************************
    '*  ユーザ情報登録必須項目(ControlInfo.UserInfo*)のチェック
    '*  Return  : 必須項目が全てセットされていれば True
    '*******************************************************************************
    Friend Shared Function EssCheck(ByVal CtrlInfo As MP.ControlInfo_STR, ByVal UIF As MP.UserInfo_STR) As Boolean
        With CtrlInfo
            ' Name is required under every setting; the other fields are required only when their
            ' ControlInfo switch is on.
            If UIF.Name = "" Then Return False
            If .UserInfoRole And UIF.Role = "" Then Return False
            If .UserInfoDOB And UIF.DOB = -1 Then Return False
            If .UserInfoAddr And UIF.Addr = "" Then Return False
            If .UserInfoTelNo And UIF.TelNo = "" Then Return False
            If .UserInfoDAddr And UIF.DAddr = "" Then Return False
            If .UserInfoRAddr And UIF.RAddr = "" Then Return False
            If .UserInfoQuestion And UIF.Question < 0 Then Return False
            ' An answer is also required whenever a question was chosen, even if UserInfoAnswer is
            ' off.
            If (.UserInfoAnswer Or UIF.Question >= 0) And UIF.Answer = "" Then Return False
            If .UserInfoFree And UIF.Free = "" Then Return False
        End With
        Return True
    End Function

    '*******************************************************************************
    '*  登録ユーザ数:LisenseInfo1～3 を登録プログラム(FormRegister)のパスワード表で確認する
    '*  (評価版も同じ表で確認する)
    '*  Return  : 登録ユーザ数(表にない時 0)
    '*******************************************************************************
    Friend Shared Function LisenseUserCount(ByVal CtrlInfo As MP.ControlInfo_STR) As Integer
        ' Rows 0 to 6 of the table pair by index with the user counts below; row 7 serves only as
        ' the base for larger licenses.
        Dim password(,) As Integer = {{2364, 3133, 7804}, {1009, 7225, 5110}, {1223, 1201, 2635}, {9664, 2139, 7248}, _
                                      {5691, 2892, 9952}, {7728, 5675, 7187}, {2662, 9972, 4406}, {7430, 7383, 7280}}
        Dim users() As Integer = {100, 200, 300, 500, 1000, 1500, 2000}
        Dim cnt As Integer
        Dim temp1 As Integer
        Dim temp2 As Integer
        Dim temp3 As Integer

        With CtrlInfo
            For cnt = 0 To 6
                ' A license matches a row only when all three values equal that row's numbers
                ' formatted as plain strings.
                If .LisenseInfo1 = Format(password(cnt, 0)) And .LisenseInfo2 = Format(password(cnt, 1)) And _
                    .LisenseInfo3 = Format(password(cnt, 2)) Then
                    Return users(cnt)
                End If
            Next
            ' それ以上
            If Integer.TryParse(.LisenseInfo1, temp1) And Integer.TryParse(.LisenseInfo2, temp2) And _
                Integer.TryParse(.LisenseInfo3, temp3) Then
                ' Beyond the table, the three values must exceed row 7 by d, 2d and 3d for some d
                ' ≥ 0, which gives 2500 + 500d users; d = 2 gives 3500.
                temp1 = temp1 - password(7, 0)
                temp2 = temp2 - password(7, 1)
                temp3 = temp3 - password(7, 2)
                If temp1 >= 0 And temp1 * 2 = temp2 And temp1 * 3 = temp3 Then
                    Return 2500 + temp1 * 500
                End If
            End If
        End With
        ' Values that are not numbers, or that fit no row and no step, count as 0 users.
        Return 0
    End Function

End Class
