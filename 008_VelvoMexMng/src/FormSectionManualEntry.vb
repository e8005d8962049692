' Handles a dialog for entering one new section by hand. Two file pickers fill in the normal and
' independent rights CSV names. The entry button validates the inputs, copies them into the shared
' DataArea.SectionInfo and DataArea.ArcWk records, then checks the database and inserts. Control
' runs from validation to DBOpen, the code and upper-code lookups, the SectionInfo and Arcinfo
' inserts and DBClose, then to logging and clearing the form. Any DBFunction call that returns
' False ends the whole application with End.
Option Strict Off
Option Explicit On


Public Class FormSectionManualEntry

    ''' <summary>
    ''' Accepts only a CSV that sits directly inside DataArea.CSVPath, and stores just its bare file
    ''' name in txtNCSV.
    ''' </summary>
    Private Sub ButtonNCSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNCSV.Click

        Dim FPath As String
        Dim FName As String

        With OFDCSV
            .Title = "通常セクション権限CSVファイル選択"
            ' Emptying FileName keeps an earlier pick from being preselected in the dialog.
            .FileName = ""
            .InitialDirectory = DataArea.CSVPath
            ' RestoreDirectory puts the process current directory back after the dialog closes, so
            ' later relative paths are unaffected.
            .RestoreDirectory = True

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                'CSVファイルを格納するフォルダパスの確認
                FName = New IO.DirectoryInfo(.FileName).Name
                ' FName is the last path segment. FPath is everything before its first separator + FName
                ' match (case-insensitive), e.g. "C:\Data\CSV\a.csv" gives "C:\Data\CSV". The file
                ' must sit directly in CSVPath, because only the file name is kept.
                FPath = Mid(.FileName, 1, InStr(1, .FileName, IO.Path.DirectorySeparatorChar & FName, CompareMethod.Text) - 1)
                ' The folder paths are compared as plain strings, so the rebuilt folder must match
                ' CSVPath exactly; on a mismatch the text box keeps its previous value.
                If .InitialDirectory <> FPath Then
                    MsgBox(DataArea.Msg14, , DataArea.Title1)
                    Exit Sub
                End If

                txtNCSV.Text = FName
            End If
        End With
    End Sub

    ''' <summary>
    ''' Does the same pick-and-check as ButtonNCSV_Click, but for the independent rights CSV, and
    ''' writes into txtICSV.
    ''' </summary>
    Private Sub ButtonICSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonICSV.Click

        Dim FPath As String
        Dim FName As String

        With OFDCSV
            .Title = "独立セクション権限CSVファイル選択"
            .FileName = ""
            .InitialDirectory = DataArea.CSVPath
            .RestoreDirectory = True

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                'CSVファイルを格納するフォルダパスの確認
                FName = New IO.DirectoryInfo(.FileName).Name
                FPath = Mid(.FileName, 1, InStr(1, .FileName, IO.Path.DirectorySeparatorChar & FName, CompareMethod.Text) - 1)
                If .InitialDirectory <> FPath Then
                    MsgBox(DataArea.Msg14, , DataArea.Title1)
                    Exit Sub
                End If

                txtICSV.Text = FName
            End If
        End With
    End Sub

    ''' <summary>
    ''' Validates the form, fills the shared records, then uses Ret to choose the outcome: 0 inserts
    ''' and logs, 1 means the section code already exists, 2 means the upper code does not match
    ''' exactly one section.
    ''' </summary>
    Private Sub ButtonEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEntry.Click

        Dim ErrMsg As String
        Dim Ret As Integer
        Dim RecCount As Integer
        Dim SQL As String

        If txtSCode.Text = "" Then
            MsgBox(DataArea.Msg15, , DataArea.Title1)
            Exit Sub
        End If
        ' When CommaCheck returns False the handler stops without showing a message of its own.
        If CommonFunc.CommaCheck(txtSCode.Text, 0, txtSCode.Text) = False Then
            Exit Sub
        End If
        If txtSCode.Text = "0000" Then
            MsgBox(DataArea.Msg21, , DataArea.Title1)
            Exit Sub
        End If

        If txtName.Text = "" Then
            MsgBox(DataArea.Msg17, , DataArea.Title1)
            Exit Sub
        End If

        ' For each CSV, the file name and the column code must be given together or both left
        ' empty; a file with no column, or a column with no file, is rejected.
        If (txtNCSV.Text <> "" And txtNCSVCol.Text = "") Or _
            (txtICSV.Text <> "" And txtICSVCol.Text = "") Or _
            (txtNCSV.Text = "" And txtNCSVCol.Text <> "") Or _
            (txtICSV.Text = "" And txtICSVCol.Text <> "") Then
            MsgBox(DataArea.Msg214, , DataArea.Title1)
            Exit Sub
        End If

        If txtUpperSCode.Text <> "" Then
            If txtUpperSCode.Text = "0000" Then
                MsgBox(DataArea.Msg22, , DataArea.Title1)
                Exit Sub
            End If

            If CommonFunc.CommaCheck(txtUpperSCode.Text, 0, txtUpperSCode.Text) = False Then
                Exit Sub
            End If
        End If

        'セクション該当部門存在チェック
        If DataAccess.IndSectionUseCheck(txtSCode.Text, txtUpperSCode.Text) = True Then
            MsgBox(DataArea.Msg22, , DataArea.Title1)
            Exit Sub
        End If

        '入力内容保存
        DataArea.SectionInfo.SCode = txtSCode.Text
        ' Stored values are cut to the field widths; a 25-character code keeps its first 20
        ' characters, and the name keeps up to 255.
        If DataArea.SectionInfo.SCode.Length > 20 Then
            DataArea.SectionInfo.SCode = Mid(DataArea.SectionInfo.SCode, 1, 20)
        End If
        DataArea.SectionInfo.Name = txtName.Text
        If DataArea.SectionInfo.Name.Length > 255 Then
            DataArea.SectionInfo.Name = Mid(DataArea.SectionInfo.Name, 1, 255)
        End If
        DataArea.SectionInfo.NRightFName = txtNCSV.Text
        DataArea.SectionInfo.NRightColCode = txtNCSVCol.Text
        If DataArea.SectionInfo.NRightColCode.Length > 20 Then
            DataArea.SectionInfo.NRightColCode = Mid(DataArea.SectionInfo.NRightColCode, 1, 20)
        End If
        DataArea.SectionInfo.IRightFName = txtICSV.Text
        DataArea.SectionInfo.IRightColCode = txtICSVCol.Text
        If DataArea.SectionInfo.IRightColCode.Length > 20 Then
            DataArea.SectionInfo.IRightColCode = Mid(DataArea.SectionInfo.IRightColCode, 1, 20)
        End If
        ' The reserve fields always get fixed defaults on a manual entry.
        DataArea.SectionInfo.Reserve1 = 0
        DataArea.SectionInfo.Reserve2 = False
        DataArea.SectionInfo.Reserve3 = ""
        ' ArcWk.SCode starts as the typed upper code and can be replaced below once the upper
        ' section is found.
        DataArea.ArcWk.SCode = txtUpperSCode.Text
        DataArea.ArcWk.ECode = txtSCode.Text

        'セクションコードの存在チェック
        Ret = 0

        'ＤＢオープン
        If DBFunction.DBOpen(DBFunction.cn1, "VelvoMex2", "162") = False Then
            End
        End If

        'セクションコードの存在チェック
        SQL = "Scode=" & "'" & Replace(txtSCode.Text, "'", "''") & "'"
        ' The filter above doubles apostrophes so the code stays one quoted literal, e.g. A'1
        ' becomes 'A''1'.
        If DBFunction.RecordCountGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, "VelvoMex2", "SectionInfo", _
                                                     SQL, RecCount, "163") = False Then
            End
        End If

        ' Any existing row with this code blocks the insert.
        If RecCount > 0 Then
            Ret = 1
        End If

        '上位セクションコード存在チェック
        If Ret < 1 AndAlso txtUpperSCode.Text <> "" Then
            ' This lookup runs only when the code is new and an upper code was typed, so Ret 1
            ' takes priority over Ret 2.
            SQL = "Scode=" & "'" & Replace(txtUpperSCode.Text, "'", "''") & "'"
            If DBFunction.RecordCountGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, "VelvoMex2", "SectionInfo", _
                                                             SQL, RecCount, "164") = False Then
                End
            End If

            ' Exactly one match is required; zero or several matches both give Ret 2.
            If RecCount <> 1 Then
                Ret = 2
            Else
                If DBFunction.RecordGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, "VelvoMex2", "SectionInfo", _
                                                                SQL, 0, "164") = False Then
                    End
                End If
                ' RecordGet reuses the same filter, and the second column of the fetched row
                ' replaces the typed upper code in the history record.
                DataArea.ArcWk.SCode = DBFunction.dr1.GetString(1)
            End If
        End If

        ErrMsg = ""
        ' The section row is inserted first and the history row second, and only when both lookups
        ' passed.
        If Ret = 0 Then
            Dim CSVField As String
            Dim CSVValue As String
            Dim ArcCSVField As String
            Dim ArcCSVValue As String

            CSVField = ""
            ArcCSVField = ""
            CSVValue = ""
            ArcCSVValue = ""
            ' Both field lists and both value lists come from the shared DataArea records, which
            ' is why those records had to be filled earlier.
            SQLCreate.SectionInfoCSVFields(CSVField, ArcCSVField)
            SQLCreate.SectionInfoValues(DataArea.SectionInfo, DataArea.ArcWk, CSVValue, ArcCSVValue)

            'セクションを登録
            If DBFunction.RecordInsert(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, "VelvoMex2", "SectionInfo", CSVField, _
                                                       CSVValue, "165") = False Then
                End
            End If

            '履歴を登録
            If DBFunction.RecordInsert(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, "VelvoMex2", "Arcinfo", ArcCSVField, _
                                                       ArcCSVValue, "166") = False Then
                End
            End If
        Else
            ' Msg87 covers Ret 1 and Msg88 covers Ret 2.
            ErrMsg = DataArea.Msg87
            If Ret = 2 Then
                ErrMsg = DataArea.Msg88
            End If
        End If

        'DBクローズ
        If DBFunction.DBClose(DBFunction.cn1, "167") = False Then
            End
        End If

        'ログデータを出力する
        If Ret = 0 Then
            ' The log is written only after a successful insert and DBClose. It reads the text
            ' boxes, so it must run before AllClear empties them.
            LogFunc.LogWkClear(DataArea.LogFile)
            DataArea.LogFile.LogDate = Now()
            DataArea.LogFile.LogCode = "1030"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtSCode.Text
            DataArea.LogFile.LogData2 = txtName.Text
            DataArea.LogFile.LogData3 = txtUpperSCode.Text
            LogFunc.LogWrite(DataArea.LogFile)

            'クリア
            AllClear()

            MsgBox(DataArea.Msg26, , DataArea.Title1)
        Else
            MsgBox(ErrMsg, , DataArea.Title1)
        End If
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonDisp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDisp.Click
        DataArea.PrintDisable = False
        ' PrintDisable is reset first so the display form opens with printing allowed; the form is
        ' shown modally, and Close runs after it returns.
        My.Forms.FormSectionDisp.ShowDialog()
        My.Forms.FormSectionDisp.Close()
    End Sub

    ''' <summary>
    ''' Empties all seven inputs; it is called only after a successful entry, so a rejected entry
    ''' keeps what the user typed.
    ''' </summary>
    Private Sub AllClear()
        txtSCode.Text = ""
        txtName.Text = ""
        txtNCSV.Text = ""
        txtNCSVCol.Text = ""
        txtICSV.Text = ""
        txtICSVCol.Text = ""
        txtUpperSCode.Text = ""
    End Sub
End Class
