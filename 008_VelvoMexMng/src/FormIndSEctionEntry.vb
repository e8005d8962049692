' Registers an independent section from a code, a name and two optional pairs of CSV file and
' column code, one pair for normal rights and one for independent rights. Both browse handlers
' share one file dialog, accept only files lying directly in DataArea.CSVPath and keep just the
' file name. The entry handler validates the input, rejects codes reported in use, copies the
' fields into DataArea.IndSectionInfo, and then builds the SQL text through SQLCreate. It inserts
' only when SectionInfo has no row with the same code, then closes the connection and writes a log
' record. A failure in any DBFunction helper ends the whole application through End.
Option Strict On
Public Class FormIndSEctionEntry

    Private Sub ButtonNCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNCSV.Click
        With OFDCSV
            Dim strParentFld As String
            Dim strThisFlder As String
            .Title = "通常セクション権限CSVファイル選択"
            .FileName = ""
            .InitialDirectory = DataArea.CSVPath
            .RestoreDirectory = True
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' For a file path, DirectoryInfo.Name is the last segment, so this holds the file
                ' name without its folder.
                strThisFlder = New System.IO.DirectoryInfo(.FileName).Name
                ' Parent folder is the text before the first separator + name match, compared
                ' case-insensitively. Example: C:\data\a.csv gives name a.csv, match at 8, parent
                ' C:\data.
                strParentFld = Mid(.FileName, 1, InStr(1, .FileName, IO.Path.DirectorySeparatorChar & strThisFlder, CompareMethod.Text) - 1)
                ' A file picked from a subfolder of CSVPath, or from anywhere else, fails this
                ' test, and the text box keeps its previous value.
                If .InitialDirectory <> strParentFld Then
                    MsgBox(DataArea.Msg14, , DataArea.Title1)
                    Exit Sub
                End If
                txtNCSV.Text = strThisFlder
            End If
        End With
    End Sub

    Private Sub ButtonICSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonICSV.Click
        With OFDCSV
            Dim strParentFld As String
            Dim strThisFlder As String
            .Title = "独立セクション権限CSVファイル選択"
            .FileName = ""
            .InitialDirectory = DataArea.CSVPath
            .RestoreDirectory = True
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Follows the same rule as the normal-rights browse handler, so only a file name
                ' directly under DataArea.CSVPath is stored.
                strThisFlder = New System.IO.DirectoryInfo(.FileName).Name
                strParentFld = Mid(.FileName, 1, InStr(1, .FileName, IO.Path.DirectorySeparatorChar & strThisFlder, CompareMethod.Text) - 1)
                If .InitialDirectory <> strParentFld Then
                    MsgBox(DataArea.Msg14, , DataArea.Title1)
                    Exit Sub
                End If
                txtICSV.Text = strThisFlder
            End If
        End With

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Empties all six inputs; it is called only after a successful insert, so a rejected entry
    ''' keeps what the user typed.
    ''' </summary>
    Private Sub AllClear()
        txtSCode.Text = ""
        txtName.Text = ""
        txtNCSV.Text = ""
        txtNCSVCol.Text = ""
        txtICSV.Text = ""
        txtICSVCol.Text = ""
    End Sub

    Private Sub ButtonEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEntry.Click
        Dim i As Integer
        Dim Wk_Count As Integer
        Dim Wk_Flds As String
        Dim Wk_CSVFlds As String
        Dim Wk_Values As String
        Dim Wk_CSVValues As String
        Dim Wk_cond As String

        '画面入力チェック
        If txtSCode.Text = "" Then
            MsgBox(DataArea.Msg15, , DataArea.Title1)
            Exit Sub
        End If
        ' No message is shown here on failure, so any notice must come from CommaCheck itself.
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
        ' File and column must be both filled or both empty within each pair. For example, a.csv
        ' with an empty column fails, while all four empty passes.
        If (txtNCSV.Text <> "" And txtNCSVCol.Text = "") Or (txtICSV.Text <> "" And txtICSVCol.Text = "") Or _
            (txtNCSV.Text = "" And txtNCSVCol.Text <> "") Or (txtICSV.Text = "" And txtICSVCol.Text <> "") Then
            MsgBox(DataArea.Msg214, , DataArea.Title1)
            Exit Sub
        End If

        'セクション使用チェック
        If DataAccess.IndSectionUseCheck(txtSCode.Text, txtSCode.Text) = True Then
            MsgBox(DataArea.Msg87, , DataArea.Title1)
            Exit Sub
        End If

        '入力データセット
        DataArea.IndSectionInfo.SCode = txtSCode.Text
        ' These values are set before the SQLCreate helpers run below.
        DataArea.IndSectionInfo.Name = txtName.Text
        DataArea.IndSectionInfo.NRightFName = txtNCSV.Text
        DataArea.IndSectionInfo.NRightColCode = txtNCSVCol.Text
        DataArea.IndSectionInfo.IRightFName = txtICSV.Text
        DataArea.IndSectionInfo.IRightColCode = txtICSVCol.Text

        'セクション情報存在チェック
        Wk_Count = 0
        ' The connection opens only after every check has passed. Failing to open it terminates
        ' the program rather than returning.
        If DBFunction.DBOpen(DBFunction.cn1, "VelvoMex2", "233") = False Then
            End
        End If
        ' Doubling single quotes keeps the code a valid SQL literal, so A'1 becomes Scode='A''1'.
        Wk_cond = "Scode='" & Replace(txtSCode.Text, "'", "''") & "'"
        ' The count comes from SectionInfo rather than IndSectionInfo, so a code already held by a
        ' normal section blocks the insert; i receives the count.
        If DBFunction.RecordCountGet(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, "VelvoMex2", "SectionInfo", Wk_cond, i, "234") = False Then
            End
        End If
        If i > 0 Then
            Wk_Count = 1
        End If

        '独立セクション情報追加
        If Wk_Count = 0 Then
            ' These strings are reset before the SQLCreate helpers fill them.
            Wk_Flds = ""
            Wk_CSVFlds = ""
            Wk_Values = ""
            Wk_CSVValues = ""

            SQLCreate.SectionInfoCSVFields(Wk_Flds, Wk_CSVFlds)

            SQLCreate.IndSectionInfoValues(Wk_Values)

            If DBFunction.RecordInsert(DBFunction.cn1, DBFunction.cmd1, DBFunction.dr1, _
                                       "VelvoMex2", "IndSectionInfo", Wk_Flds, Wk_Values, _
                                       "235") = False Then
                End
            End If
        End If

        ' The close runs whether or not the insert ran, so the connection opened above is released
        ' on both paths.
        If DBFunction.DBClose(DBFunction.cn1, "236") = False Then
            End
        End If

        '結果表示
        If Wk_Count = 0 Then
            'ログセット
            LogFunc.LogWkClear(DataArea.LogFile)
            ' The log record is cleared, then filled with code 1060, the administrator and the
            ' section code and name.
            DataArea.LogFile.LogDate = Now
            DataArea.LogFile.LogCode = "1060"
            DataArea.LogFile.UID = DataArea.AdminInfo.UID
            DataArea.LogFile.Name = DataArea.AdminInfo.Name
            DataArea.LogFile.LogData1 = txtSCode.Text
            DataArea.LogFile.LogData2 = txtName.Text
            LogFunc.LogWrite(DataArea.LogFile)

            ' Clearing comes after logging because the log reads the text boxes.
            AllClear()
            MsgBox(DataArea.Msg26, , DataArea.Title1)
        Else
            ' This branch shows the same message as the in-use check.
            MsgBox(DataArea.Msg87, , DataArea.Title1)
        End If

    End Sub


    Private Sub ButtonDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDisp.Click
        ' PrintDisable is reset before the display form opens modally.
        DataArea.PrintDisable = False
        FormIndSectionDisp.ShowDialog()
        FormIndSectionDisp.Close()
    End Sub
End Class
