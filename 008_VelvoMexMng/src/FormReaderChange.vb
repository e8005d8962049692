' Reassigns a reader's notices to another reader. The old and new reader IDs are each checked
' against UserInfo in VelvoMex2. Then every AddresseeInfo record in VelvoMex4 that matches the
' chosen read status, and optionally a read-date period, is rewritten to the new reader, together
' with its ResponseInfo rows. The old reader's row is loaded into the shared UserInfo and the new
' one into the local ReaderInfo; both feed the log entry written at the end. Any database helper
' failure ends the whole application through End rather than returning to the form.
Option Strict On
Option Explicit On
Public Class FormReaderChange
    Private Sub RbTerm_CheckedChanged(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles RbTerm.CheckedChanged
        ' The two date pickers are editable only while the period option is selected.
        If RbTerm.Checked = True Then
            DTPFrom.Enabled = True
            DTPTo.Enabled = True
        Else
            DTPFrom.Enabled = False
            DTPTo.Enabled = False
        End If
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole reassignment. Order matters: validation and confirmation come first, then
    ''' three connections are opened, records are rewritten in a loop, the connections are closed, a
    ''' log entry is written and the form is reset.
    ''' </summary>
    Private Sub ButtonChenge_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles ButtonChenge.Click
        Dim i As Integer
        Dim ii As Integer
        Dim Wk_RecCount1 As Integer
        Dim Wk_RecCount2 As Integer
        Dim wk_Record1 As Integer
        Dim wk_Record2 As Integer
        '
        Dim OKFlg As Boolean
        Dim LoopFlg As Boolean
        Dim ReaderUpdateFlg As Boolean
        '
        Dim ReaderInfo As New UserInfo_STR
        '   
        Dim ReadCode As Integer
        Dim RecCount1 As Integer
        Dim RecCount2 As Integer
        '
        Dim Wk_Where As String
        Dim Wk_Where1 As String
        Dim Wk_Where2 As String
        Dim Wk_Set As String


        'チェック
        If txtExReader.Text = "" Or txtNewReader.Text = "" Then
            MsgBox(Msg5, , Title1)
            Exit Sub
        End If
        ' The same reader on both sides would match every rewritten notice again.
        If String.Compare(txtExReader.Text, txtNewReader.Text, True) = 0 Then
            MsgBox(Msg103, , Title1)
            Exit Sub
        End If
        If RbTerm.Checked = True Then
            If DTPFrom.Value.Date > DTPTo.Value.Date Then
                MsgBox(Msg30, , Title1)
                Exit Sub
            End If
        End If
        If MsgBox(Msg36, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        'DB2オープン
        If Not (DBOpen(cn1, "VelvoMex2", "455")) Then
            End
        End If
        '変更前読取記録カウント
        Wk_Where = "UID = '" & Replace(txtExReader.Text, "'", "''") & "'"
        If Not (RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Wk_Where, Wk_RecCount1, "456")) Then
            End
        End If
        ' The reader ID must match exactly one UserInfo row. Zero or duplicates close cn1 and stop
        ' with Msg29 before DB3 and DB4 are opened.
        If Wk_RecCount1 <> 1 Then
            'DB2クローズ
            If Not (DBClose(cn1, "457")) Then
                End
            End If
            '
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            '
            MsgBox(Msg29, , Title1)
            Exit Sub
        End If
        wk_Record1 = 0
        If Not (RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Wk_Where, wk_Record1, "457")) Then
            End
        End If
        Call UserInfoRead(dr1, UserInfo)

        '変更後読取記録カウント
        ReaderUpdateFlg = False
        Wk_Where = "UID = '" & Replace(txtNewReader.Text, "'", "''") & "'"
        ' Wk_RecCount1 is reused here, so it now holds the new reader's count, not the old one's.
        If Not (RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Wk_Where, Wk_RecCount1, "458")) Then
            End
        End If
        If Wk_RecCount1 <> 1 Then
            'DB2クローズ
            If Not (DBClose(cn1, "459")) Then
                End
            End If
            '
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            '
            MsgBox(Msg29, , Title1)
            Exit Sub
        End If
        wk_Record1 = 0
        If Not (RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Wk_Where, wk_Record1, "475")) Then
            End
        End If
        Call UserInfoRead(dr1, ReaderInfo)
        'DB3オープン
        If Not (DBOpen(cn2, "VelvoMex3", "460")) Then
            End
        End If
        'DB4オープン
        If Not (DBOpen(cn3, "VelvoMex4", "461")) Then
            End
        End If
        '種別
        ReadCode = 3
        If RbNonRead.Checked = True Then
            ReadCode = 1
        End If
        If RbAll.Checked = True Then
            ReadCode = 2
        End If
        Wk_Where = ""
        Call ReaderChangeWhere1(ReadCode, txtExReader.Text, Wk_Where)

        ' The filter matches the old reader's ID. An updated record therefore drops out of it, and
        ' the loop recounts after each update until a full pass finds nothing more to change.
        Do
            LoopFlg = False
            '伝達記録カウント
            If Not (RecordCountGet(cn3, cmd3, dr3, "VelvoMex4", "AddresseeInfo", Wk_Where, RecCount1, "462")) Then
                End
            End If
            If RecCount1 > 0 Then
                wk_Record2 = 0
                OKFlg = False
                ' wk_Record2 starts at 0 for each pass. Whatever RecordGet leaves in it carries
                ' into the next iteration, so records rejected by the period check are stepped
                ' over rather than reread.
                For i = 1 To RecCount1
                    If OKFlg = True Then
                        wk_Record2 = 0
                    End If
                    OKFlg = False
                    '伝達読込
                    If Not (RecordGet(cn3, cmd3, dr3, "VelvoMex4", "AddresseeInfo", Wk_Where, wk_Record2, "463")) Then
                        End
                    End If
                    Call AddresseeInfoRead(dr3, AddresseeInfo)
                    '期間指定？
                    If RbAllTerm.Checked = False Then
                        Wk_Where1 = "DataNo = " & Format(AddresseeInfo.DataNo)
                        If Not (RecordCountGet(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", Wk_Where1, RecCount2, "464")) Then
                            End
                        End If
                        If RecCount2 = 1 Then
                            'データ情報読込
                            wk_Record1 = 0
                            If Not (RecordGet(cn2, cmd2, dr2, "VelvoMex3", "DataInfo", Wk_Where1, wk_Record1, "465")) Then
                                End
                            End If
                            Call DataInfoRead(dr2, DataInfo)
                            If DataInfo.SRead.Date >= DTPFrom.Value.Date And DataInfo.SRead.Date <= DTPTo.Value.Date Then
                                OKFlg = True
                            End If
                        End If
                    Else
                        OKFlg = True
                    End If
                    If OKFlg = True Then
                        '回答情報更新
                        ResponseInfo.UID = txtExReader.Text
                        ResponseInfo.DataNo = AddresseeInfo.DataNo
                        Wk_Where1 = ""
                        Wk_Set = ""
                        ' ResponseInfoWhere builds the filter from the old UID and this DataNo.
                        ' Every response the old reader left on the notice is then moved to the
                        ' new reader under the new reader's name.
                        Call ResponseInfoWhere(ResponseInfo, Wk_Where1)
                        If Not (RecordCountGet(cn3, cmd3, dr3, "VelvoMex4", "ResponseInfo", Wk_Where1, RecCount2, "466")) Then
                            End
                        End If
                        If RecCount2 > 0 Then
                            For ii = 1 To RecCount2
                                ' Every pass reads from position 0 again. This reaches each of the
                                ' RecCount2 rows because each update takes the row it touches out
                                ' of the Wk_Where1 match.
                                wk_Record1 = 0
                                If Not (RecordGet(cn3, cmd3, dr3, "VelvoMex4", "ResponseInfo", Wk_Where1, wk_Record1, "467")) Then
                                    End
                                End If
                                Call ResponseInfoRead(dr3, ResponseInfo)
                                ResponseInfo.UID = txtNewReader.Text
                                ResponseInfo.Name = ReaderInfo.Name
                                Wk_Where2 = ""
                                Call ResponseInfoWhereSV(ResponseInfo, Wk_Where2, Wk_Set)
                                If Not (RecordUpdate(cn3, cmd3, dr3, "VelvoMex4", "ResponseInfo", Wk_Where2, Wk_Set, "", "468")) Then
                                    End
                                End If
                            Next
                        End If
                        '伝達記録更新
                        AddresseeInfo.UID = txtNewReader.Text
                        AddresseeInfo.SCode = ReaderInfo.SCode
                        Wk_Set = ""
                        Wk_Where2 = ""
                        Call ChangeSetvalues(AddresseeInfo, Wk_Set, Wk_Where2)
                        If Not (RecordUpdate(cn3, cmd3, dr3, "VelvoMex4", "AddresseeInfo", Wk_Where2, Wk_Set, "", "469")) Then
                            End
                        End If
                        ReaderUpdateFlg = True
                        ' Exit For is needed because the update has shifted the filter's result
                        ' set. Restarting the Do loop recounts against the current data instead of
                        ' continuing with stale positions.
                        LoopFlg = True
                        Exit For
                    End If
                Next
            End If
        Loop While LoopFlg = True

        'DB4クローズ
        If Not (DBClose(cn3, "470")) Then
            End
        End If
        'DB3クローズ
        If Not (DBClose(cn2, "471")) Then
            End
        End If
        'DB2クローズ
        If Not (DBClose(cn1, "472")) Then
            End
        End If
        ' A log entry is written only when at least one notice moved. Each reader is logged as its
        ' SCode in parentheses followed by its ID.
        If ReaderUpdateFlg = True Then
            Call LogWkClear(LogFile)
            LogFile.LogDate = Now
            LogFile.LogCode = "1290"
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFile.LogData1 = "(" & UserInfo.SCode & ")" & txtExReader.Text
            LogFile.LogData2 = "(" & ReaderInfo.SCode & ")" & txtNewReader.Text
            ' Unread is the default label. It is replaced when RbAll or RbRead is checked, which
            ' mirrors the ReadCode choice above.
            LogFile.LogData3 = "未読"
            If RbAll.Checked = True Then
                LogFile.LogData3 = "全て"
            End If
            If RbRead.Checked = True Then
                LogFile.LogData3 = "既読"
            End If
            LogFile.LogData4 = "全期間"
            If RbTerm.Checked = True Then
                LogFile.LogData4 = "From " & Format(DTPFrom.Value.Date) & _
                                   " To " & Format(DTPTo.Value.Date)
            End If
            Call LogWrite(LogFile)
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            MsgBox(Msg114, , Title1)
        Else
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            MsgBox(Msg115, , Title1)
        End If
        ' The form returns to its starting state after success or after no match. Setting RbTerm
        ' re-enables the date pickers through its CheckedChanged handler.
        txtExReader.Text = ""
        txtNewReader.Text = ""
        RbNonRead.Checked = True
        RbTerm.Checked = True
        DTPFrom.Value = Now
        DTPTo.Value = Now
    End Sub

End Class
