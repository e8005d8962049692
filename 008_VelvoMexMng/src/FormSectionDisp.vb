''' <summary>
''' セクション情報の表示・印刷（FormSectionEdit, FormSectionManualEntry から選択にも使う）
''' The tree is built from TreeDataGet: each arc (upper SCode -> ECode) hangs the ECode section under its upper
''' section. PrintDisable picks the mode, as in FormUserDisp: select (True) or print (False).
''' </summary>
Public Class FormSectionDisp

    Private Rcnt As Integer
    Private Slct As Boolean
    ''' <summary>
    ''' 1-based index into SectionDispWk, meaningful only while Slct is True.
    ''' </summary>
    Private SlctNo As Integer

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub FormSectionDisp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If PrintDisable Then
            ButtonPrint.Visible = False
            ButtonSelect.Visible = True
            Me.Text = "セクション選択"
            lblSelect.Visible = True
        Else
            ButtonPrint.Visible = True
            ButtonSelect.Visible = False
        End If

        Rcnt = 0
        TreeDataGet(Rcnt)
        ' A section whose upper code is empty or is no section of the tree is a top one.
        For i As Integer = 1 To Rcnt
            If UpperIndex(SectionDispWk(i).SCode) = 0 Then
                NodeAdd(TVSection.Nodes, i, "")
            End If
        Next
        TVSection.ExpandAll()
        Slct = False
    End Sub

    Private Function UpperIndex(ByVal SCode As String) As Integer
        UpperIndex = 0
        If SCode <> "" Then
            For j As Integer = 1 To Rcnt
                If SectionDispWk(j).ECode = SCode Then
                    UpperIndex = j
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Adds section i and, below it, every section whose upper code is its code. PathCodes holds the codes above it,
    ''' so that arcs that loop back are not followed.
    ''' </summary>
    Private Sub NodeAdd(ByVal Nodes As TreeNodeCollection, ByVal i As Integer, ByVal PathCodes As String)
        Dim Node As TreeNode
        Node = Nodes.Add(SectionDispWk(i).ECode & " : " & SectionDispWk(i).EName)
        Node.Tag = i
        PathCodes = PathCodes & vbTab & SectionDispWk(i).ECode & vbTab
        For j As Integer = 1 To Rcnt
            If SectionDispWk(j).SCode = SectionDispWk(i).ECode And InStr(PathCodes, vbTab & SectionDispWk(j).ECode & vbTab) = 0 Then
                NodeAdd(Node.Nodes, j, PathCodes)
            End If
        Next
    End Sub

    Private Sub TVSection_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVSection.AfterSelect
        SlctNo = e.Node.Tag
        lblSelect.Text = "選択セクション : " & SectionDispWk(SlctNo).ECode & "(" & SectionDispWk(SlctNo).EName & ")"
        Slct = True
    End Sub

    ''' <summary>
    ''' Hands the chosen section back in SectionEditWk and its arc in ArcEditWk (FormSectionEdit.ButtonDisp_Click).
    ''' </summary>
    Private Sub ButtonSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelect.Click
        If Slct Then
            With SectionDispWk(SlctNo)
                SectionEditWk.SNo = .ENo
                SectionEditWk.SCode = .ECode
                SectionEditWk.Name = .EName
                SectionEditWk.NRightFName = .NRightFName
                SectionEditWk.NRightColCode = .NRightColCode
                SectionEditWk.IRightFName = .IRightFName
                SectionEditWk.IRightColCode = .IRightColCode
                SectionEditWk.Reserve1 = .Reserve1
                SectionEditWk.Reserve2 = .Reserve2
                SectionEditWk.Reserve3 = .Reserve3
                ArcEditWk.ArcNo = .ArcNo
                ArcEditWk.SCode = .SCode
                ArcEditWk.ECode = .ECode
            End With
            TargetSelected = True
            Me.Close()
        End If
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click

        Dim Log_Err As Exception
        If Rcnt < 1 Then
            Exit Sub
        End If

        '印刷データを作成する（ツリーの順、階層を字下げで表す）
        PrintData = "セクション情報" & vbCrLf & vbCrLf
        PrintNodes(TVSection.Nodes, "")

        Try
            PrintDialog1.Document = Me.PrintDocument1
            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocument1.Print()
            End If

            LogFunc.LogWkClear(LogFile)
            LogFile.LogDate = Now
            LogFile.LogCode = "1600"        'セクション情報印刷
            LogFile.UID = AdminInfo.UID
            LogFile.Name = AdminInfo.Name
            LogFunc.LogWrite(LogFile)
        Catch Log_EX As Exception
            Log_Err = Log_EX
        End Try

    End Sub

    Private Sub PrintNodes(ByVal Nodes As TreeNodeCollection, ByVal Indent As String)
        For Each Node As TreeNode In Nodes
            With SectionDispWk(Node.Tag)
                PrintData = PrintData & Indent & "Section Code = " & .ECode & ", "
                PrintData = PrintData & "Section Name = " & .EName & ", "
                PrintData = PrintData & "Upper Section Code = " & .SCode & ", "
                PrintData = PrintData & "Section Right File = " & .NRightFName & "(" & .NRightColCode & "), "
                PrintData = PrintData & "Independent Section Right File = " & .IRightFName & "(" & .IRightColCode & ")" & vbCrLf
            End With
            PrintNodes(Node.Nodes, Indent & "    ")
        Next
    End Sub

    ''' <summary>
    ''' One page of PrintData per call; printCount keeps the characters already printed.
    ''' </summary>
    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Static printCount As Integer
        PrintDataPage(e, printCount)
    End Sub

End Class
