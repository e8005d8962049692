Imports System.IO

' 宛先選択: セクションを選び、その(下位セクションを含む)メンバーから宛先を選んで新規作成(VelvoMexNew)へ戻る。
Partial Public Class VelvoMexAddressee
    Inherits System.Web.UI.Page

    '<<Pageイベント>>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The login page stores the user ID and login time under these keys; CommonPrep and
        ' ErrorOut's Logout both take them.
        Dim DBKey1 As String = Session("DBKey1")
        Dim DBKey2 As Date = Session("DBKey2")
        Dim EMsg As String
        Dim i As Integer

        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        With Master
            .UserInfo = Session("UserInfo")
            .ControlInfo = Session("ControlInfo")
            .CommonPrep(.cn3, .cmd3, .dr3, DBKey1, DBKey2, "3040")

            ' On the first visit the section, independent-section, arc and user tables are loaded
            ' from the database and the rights for each section computed, then everything is
            ' cached in Session. Every later request restores from Session and skips the database
            ' and the rights files.
            If Session("AddresseePrep") = Nothing Then
                '<<セクション・独立セクション・アーク・ユーザ情報取得>>
                EMsg = ""
                ' ErrorOut redirects, which ends the request, so a failed load never reaches the
                ' steps below. The message key is "Msg" plus the code the helper put in EMsg.
                If Not .SectGetToTable(.cn2, .cmd2, .dr2, .SectionInfoPickUpTBLCount, .SectionInfoPickUpTBL, EMsg) Then
                    ErrorOut("Msg" & EMsg, "3041")
                End If
                If Not .IndSectGetToTable(.cn2, .cmd2, .dr2, .IndSectionInfoPickUpTBLCount, .IndSectionInfoPickUpTBL, EMsg) Then
                    ErrorOut("Msg" & EMsg, "3042")
                End If
                If Not .ArcGetToTable(.cn2, .cmd2, .dr2, .ArcInfoPickUpTBLCount, .ArcInfoPickUpTBL, EMsg) Then
                    ErrorOut("Msg" & EMsg, "3043")
                End If
                If Not .UserGetToTable(.cn2, .cmd2, .dr2, .TotalUserInfoTBLCount, .TotalUserInfoTBL, EMsg) Then
                    ' Only codes 2020 to 2023 are mapped; any other failure code leaves the Select
                    ' without a redirect, and loading continues.
                    Select Case EMsg
                        Case "2020"
                            ErrorOut("Msg3026", "3044")
                        Case "2021"
                            ErrorOut("Msg3027", "3044")
                        Case "2022"
                            ErrorOut("Msg3028", "3044")
                        Case "2023"
                            ErrorOut("Msg3029", "3044")
                    End Select
                End If
                '<<セクション毎の送信権限>>
                ReDim .SRight(.SectionInfoPickUpTBLCount)
                ' SRight and IndRight are 1-based and parallel to their section tables, so
                ' SRight(i) is the right for SectionInfoPickUpTBL(i); element 0 is unused.
                For i = 1 To .SectionInfoPickUpTBLCount
                    ' RightGet overwrites EMsg on each call and the value is not used here;
                    ' ButtonSection_Click calls RightGet again to get the read error for the
                    ' chosen section.
                    .SRight(i) = RightGet(False, .SectionInfoPickUpTBL(i).SCode, EMsg)
                Next i
                ReDim .IndRight(.IndSectionInfoPickUpTBLCount)
                For i = 1 To .IndSectionInfoPickUpTBLCount
                    .IndRight(i) = RightGet(True, .IndSectionInfoPickUpTBL(i).SCode, EMsg)
                Next i
                ' The Session keys written here must match those read back in the Else branch,
                ' including "SectionInfoPickUpCount" for the count.
                Session("SectionInfoPickUpTBL") = .SectionInfoPickUpTBL
                Session("SectionInfoPickUpCount") = .SectionInfoPickUpTBLCount
                Session("SRight") = .SRight
                Session("IndSectionInfoPickUpTBL") = .IndSectionInfoPickUpTBL
                Session("IndSectionInfoPickUpTBLCount") = .IndSectionInfoPickUpTBLCount
                Session("IndSRight") = .IndRight
                Session("ArcInfoPickUpTBL") = .ArcInfoPickUpTBL
                Session("ArcInfoPickUpTBLCount") = .ArcInfoPickUpTBLCount
                Session("TotalUserInfoTBL") = .TotalUserInfoTBL
                Session("TotalUserInfoTBLCount") = .TotalUserInfoTBLCount
            Else
                .SectionInfoPickUpTBL = Session("SectionInfoPickUpTBL")
                .SectionInfoPickUpTBLCount = Session("SectionInfoPickUpCount")
                .SRight = Session("SRight")
                .IndSectionInfoPickUpTBL = Session("IndSectionInfoPickUpTBL")
                .IndSectionInfoPickUpTBLCount = Session("IndSectionInfoPickUpTBLCount")
                .IndRight = Session("IndSRight")
                .ArcInfoPickUpTBL = Session("ArcInfoPickUpTBL")
                .ArcInfoPickUpTBLCount = Session("ArcInfoPickUpTBLCount")
                .TotalUserInfoTBL = Session("TotalUserInfoTBL")
                .TotalUserInfoTBLCount = Session("TotalUserInfoTBLCount")
            End If

            ' 新規作成画面から来た時(Nothing:初回、Return:2回目以降)はセクション一覧を作り直す
            If Session("AddresseePrep") <> "Prep" Then
                ' A blank first item stands for "no section chosen", which ButtonSection_Click
                ' reports with Msg3046. Normal sections come before independent ones, and each
                ' item's value is its SCode.
                DDLSection.Items.Clear()
                DDLSection.Items.Add(New ListItem("", ""))
                For i = 1 To .SectionInfoPickUpTBLCount
                    DDLSection.Items.Add(New ListItem(.SectionInfoPickUpTBL(i).Name, .SectionInfoPickUpTBL(i).SCode))
                Next i
                For i = 1 To .IndSectionInfoPickUpTBLCount
                    DDLSection.Items.Add(New ListItem(.IndSectionInfoPickUpTBL(i).Name, .IndSectionInfoPickUpTBL(i).SCode))
                Next i
                ' Once "Prep" is stored, postbacks keep the list and its selection; only another
                ' value in this key rebuilds it.
                Session("AddresseePrep") = "Prep"
            End If
        End With
    End Sub

    ' 送信権限: 総合権限(AllRight)なしなら全セクションへ送信可。ありなら通常/独立セクション権限(NRight/IndRight)毎に、
    ' 権限ファイル(CSVPath\ファイル名、RightMethodがTrueなら所属セクションの、Falseなら本人の)のCodeLine行で列コードの列を探し、
    ' 先頭列が宛先セクションコードの行でその列が空白でなければ送信可。読めない時はMsg3047/3048で送信権限なし。
    Private Function RightGet(ByVal Ind As Boolean, ByVal SCode As String, ByRef EMsg As String) As Boolean
        ' Returns True when the user may send to SCode, where Ind says whether SCode is an
        ' independent section. It returns False with EMsg set when the rights file can't be read,
        ' and False with EMsg empty when no row grants the right.
        Dim FName As String
        Dim ColCode As String
        Dim Col As Integer
        Dim i As Integer
        Dim StrSep() As String

        EMsg = ""
        With Master
            ' If either switch is off, the right is granted without reading any file.
            If Not .ControlInfo.AllRight Then Return True
            If (Ind And Not .ControlInfo.IndRight) Or (Not Ind And Not .ControlInfo.NRight) Then Return True
            ' Own starts with the user's own file names and column codes. With RightMethod on, it
            ' is replaced by the entry for the user's section; the last match wins, and
            ' independent sections are checked after normal ones. If no entry matches, the user's
            ' own values stay.
            Dim Own As MP.SectionInfo_STR = Nothing
            Own.NRightFName = .UserInfo.NRightFName
            Own.NRightColCode = .UserInfo.NRightColCode
            Own.IRightFName = .UserInfo.IRightFName
            Own.IRightColCode = .UserInfo.IRightColCode
            If .ControlInfo.RightMethod Then
                For i = 1 To .SectionInfoPickUpTBLCount
                    If .SectionInfoPickUpTBL(i).SCode = .UserInfo.SCode Then Own = .SectionInfoPickUpTBL(i)
                Next i
                For i = 1 To .IndSectionInfoPickUpTBLCount
                    If .IndSectionInfoPickUpTBL(i).SCode = .UserInfo.SCode Then Own = .IndSectionInfoPickUpTBL(i)
                Next i
            End If
            If Ind Then
                FName = Own.IRightFName
                ColCode = Own.IRightColCode
            Else
                FName = Own.NRightFName
                ColCode = Own.NRightColCode
            End If
        End With
        Try
            Col = -1
            ' The file is read with the system's default code page. Trace: with
            ' Session("CodeLine") = "CODE" and ColCode = "B", the header "CODE,A,B" gives Col = 2.
            ' A row "S1,x," then returns False because column 2 is blank, while "S1,,y" returns
            ' True. Rows before the header never match, and neither does a ColCode found in column
            ' 0 or missing from the header (Col = -1).
            For Each Line As String In File.ReadAllLines(Session("CSVPath") & "\" & FName, System.Text.Encoding.Default)
                StrSep = Line.Split(","c)
                If StrSep(0) = Session("CodeLine") Then
                    Col = Array.IndexOf(StrSep, ColCode)
                ElseIf Col > 0 And StrSep(0) = SCode And StrSep.Length > Col Then
                    Return StrSep(Col).Trim() <> ""
                End If
            Next
        Catch
            ' Any exception while reading, such as a missing file, refuses the right and sets a
            ' read-error message chosen by the kind of section.
            If Ind Then
                EMsg = "Msg3048"
            Else
                EMsg = "Msg3047"
            End If
        End Try
        ' Also reached when the file has no usable row for SCode; EMsg then stays empty, and the
        ' caller falls back to Msg3046.
        Return False
    End Function

    '<<Buttonイベント>>
    '　>セクション選択: 送信権限があれば、そのセクションと下位セクション(ArcInfo: SCode=上位, ECode=下位)のメンバーを表示
    Protected Sub ButtonSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSection.Click
        ' Sects is a breadth-first work list of section codes. SNames(k) holds the display name of
        ' Sects(k), or Nothing when the user has no right to send there.
        Dim Sects As New List(Of String)
        Dim SNames As New List(Of String)
        Dim EMsg As String = ""
        Dim Ind As Boolean
        Dim i, j, k As Integer

        lblMsg.Visible = False
        CBLUser.Items.Clear()
        With Master
            Sects.Add(DDLSection.SelectedValue)
            k = 0
            Do While k < Sects.Count
                ' 送信権限のあるセクションだけ名称を持つ
                SNames.Add(Nothing)
                Ind = False
                For i = 1 To .SectionInfoPickUpTBLCount
                    If .SectionInfoPickUpTBL(i).SCode = Sects(k) And .SRight(i) Then SNames(k) = .SectionInfoPickUpTBL(i).Name
                Next i
                For i = 1 To .IndSectionInfoPickUpTBLCount
                    If .IndSectionInfoPickUpTBL(i).SCode = Sects(k) Then
                        Ind = True
                        If .IndRight(i) Then SNames(k) = .IndSectionInfoPickUpTBL(i).Name
                    End If
                Next i
                ' Only a missing right on the chosen section (k = 0) stops the search. A lower
                ' section without the right stays in Sects, but it is not expanded and its members
                ' are not listed.
                If SNames(k) Is Nothing And k = 0 Then
                    '<<セクション未選択・送信権限なし>>
                    If Sects(0) <> "" Then RightGet(Ind, Sects(0), EMsg)
                    ' RightGet is called again only to recover a read-error message; a blank
                    ' selection skips it and shows Msg3046.
                    If EMsg = "" Then EMsg = "Msg3046"
                    lblMsg.Text = Session(EMsg)
                    lblMsg.Visible = True
                    Exit Sub
                End If
                If SNames(k) IsNot Nothing Then
                    For j = 1 To .ArcInfoPickUpTBLCount
                        ' The Contains check keeps each section once and stops cycles: with arcs
                        ' A→B, B→C and A→C, Sects becomes A, B, C.
                        If .ArcInfoPickUpTBL(j).SCode = Sects(k) And Not Sects.Contains(.ArcInfoPickUpTBL(j).ECode) Then
                            Sects.Add(.ArcInfoPickUpTBL(j).ECode)
                        End If
                    Next j
                End If
                k += 1
            Loop
            For i = 1 To .TotalUserInfoTBLCount
                ' A user is listed only if their section is in Sects and has a name (and so the
                ' right), and the user is not closed. ButtonOK_Click parses the text "SectionName
                ' UserName" back, so this format must stay.
                k = Sects.IndexOf(.TotalUserInfoTBL(i).SCode)
                If k >= 0 AndAlso SNames(k) IsNot Nothing AndAlso Not .TotalUserInfoTBL(i).CloseMark Then
                    CBLUser.Items.Add(New ListItem(SNames(k) & " " & .TotalUserInfoTBL(i).Name, .TotalUserInfoTBL(i).UID))
                End If
            Next i
        End With
    End Sub

    '　>決定: 選んだメンバーを宛先編集領域(1から)に加えて新規作成へ
    Protected Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim i, j As Integer
        Dim Found As Boolean

        With Master
            ' The edit table in Session is 1-based and is stored only when its count is above
            ' zero, so it is read only then.
            .AddresseeEditCount = Session("AddresseeEditCount")
            If .AddresseeEditCount > 0 Then
                .AddresseeEditTBL = Session("AddresseeEdit")
            End If
            For Each Item As ListItem In CBLUser.Items
                If Not Item.Selected Then Continue For
                Found = False
                ' A UID already in the table is skipped, so picking the same member twice adds
                ' only one entry.
                For i = 1 To .AddresseeEditCount
                    If .AddresseeEditTBL(i).UID = Item.Value Then Found = True
                Next i
                If Found Then Continue For
                For j = 1 To .TotalUserInfoTBLCount
                    If .TotalUserInfoTBL(j).UID = Item.Value Then
                        .AddresseeEditCount += 1
                        ReDim Preserve .AddresseeEditTBL(.AddresseeEditCount)
                        .AddresseeEditTBL(.AddresseeEditCount).UID = .TotalUserInfoTBL(j).UID
                        .AddresseeEditTBL(.AddresseeEditCount).Name = .TotalUserInfoTBL(j).Name
                        .AddresseeEditTBL(.AddresseeEditCount).SCode = .TotalUserInfoTBL(j).SCode
                        ' The section name is cut from the item text by dropping the user name and
                        ' the joining space: for "ABC XY" with name "XY", 6 - 2 - 1 = 3 characters
                        ' give "ABC".
                        .AddresseeEditTBL(.AddresseeEditCount).SName = Mid(Item.Text, 1, Item.Text.Length - .TotalUserInfoTBL(j).Name.Length - 1)
                        .AddresseeEditTBL(.AddresseeEditCount).Daddr = .TotalUserInfoTBL(j).DAddr
                        .AddresseeEditTBL(.AddresseeEditCount).RAddr = .TotalUserInfoTBL(j).RAddr
                        .AddresseeEditTBL(.AddresseeEditCount).DelCheck = ""
                    End If
                Next j
            Next
            Session("AddresseeEditCount") = .AddresseeEditCount
            ' An empty table is not written back, which matches the read rule above.
            If .AddresseeEditCount > 0 Then
                Session("AddresseeEdit") = .AddresseeEditTBL
            End If
        End With
        Response.Redirect("VelvoMexNew.aspx")
    End Sub

    '　>戻る: 宛先は変えずに新規作成へ
    Protected Sub ButtonReturn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonReturn.Click
        Response.Redirect("VelvoMexNew.aspx")
    End Sub

    ' DBエラー: メッセージを残してログアウトし、エラー画面へ
    Private Sub ErrorOut(ByVal MsgKey As String, ByVal Phase As String)
        Dim DBKey1 As String = Session("DBKey1")
        Dim DBKey2 As Date = Session("DBKey2")
        Dim EMsg As String = ""

        ' The message text is taken from Session under MsgKey, and the phase code is appended in
        ' parentheses for OtherError to show.
        Session("EMsg") = Session(MsgKey) & "(" & Phase & ")"
        ' Logout's own error code in EMsg is not checked; the error page is shown either way, and
        ' the redirect ends the caller's request.
        Master.Logout(Master.cn4, Master.cmd4, Master.dr4, DBKey1, DBKey2, EMsg)
        Response.Redirect("OtherError.aspx")
    End Sub
End Class
