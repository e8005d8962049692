''' <summary>
''' 異動元・異動先の通常セクションの選択
''' ChoiceIndicate True: the source of the transfer (FSectionWk, FromChoice); False: the target (TSectionWk, ToChoice).
''' </summary>
Public Class FormMoveSectionChoice

    ''' <summary>
    ''' Number of section records read on load; grid rows at or beyond this index are ignored when
    ''' clicked.
    ''' </summary>
    Private Rcnt As Integer
    ''' <summary>
    ''' 1-based index into SectionList of the chosen section; 0 means nothing is chosen yet, and
    ''' ButtonSelect then does nothing.
    ''' </summary>
    Private SlctNo As Integer
    Private SectionList() As SectionInfo_STR
    ' 独立セクション版（FormMoveIndSectionChoice）はテーブル・表示名・エラー番号だけが異なる
    Protected Table As String = "SectionInfo"
    Protected KindName As String = ""
    ''' <summary>
    ''' Base error number: Code through Code+3 go to the open, count, read and close calls, so the
    ''' independent version reports 386 to 389.
    ''' </summary>
    Protected Code As Integer = 357

    Private Sub FormMoveSectionChoice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Rc As Integer

        If ChoiceIndicate Then
            Me.Text = "異動元" & KindName & "セクション選択"
        Else
            Me.Text = "異動先" & KindName & "セクション選択"
        End If
        SlctNo = 0
        ' A failure in the open, count, read or close step ends the whole application with End.
        If Not DBOpen(cn1, "VelvoMex2", Format(Code)) Then
            End
        End If
        If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", Table, "", Rcnt, Format(Code + 1)) Then
            End
        End If
        ' ReDim gives indices 0 to Rcnt; slot 0 stays unused, so list index i matches grid row i -
        ' 1.
        ReDim SectionList(Rcnt)
        Rc = 0
        For i As Integer = 1 To Rcnt
            If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", Table, "", Rc, Format(Code + 2)) Then
                End
            End If
            SectionInfoRead(dr1, SectionList(i))
            DGVSection.Rows.Add(SectionList(i).SCode, SectionList(i).Name)
        Next
        If Not DBClose(cn1, Format(Code + 3)) Then
            End
        End If
    End Sub

    Private Sub DGVSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGVSection.Click
        With DGVSection
            If .CurrentCell IsNot Nothing AndAlso (.CurrentCell.RowIndex >= 0 And .CurrentCell.RowIndex < Rcnt) Then
                ' Row r was filled from SectionList(r + 1).
                SlctNo = .CurrentCell.RowIndex + 1
                lblSelect.Text = "選択" & KindName & "セクション : " & SectionList(SlctNo).SCode & "(" & SectionList(SlctNo).Name & ")"
            End If
        End With
    End Sub

    Private Sub ButtonSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelect.Click
        If SlctNo = 0 Then Exit Sub
        If ChoiceIndicate Then
            FSectionWk = SectionList(SlctNo)
            FromChoice = True
        Else
            TSectionWk = SectionList(SlctNo)
            ToChoice = True
        End If
        ' Only a chosen section is written back; closing without one leaves FromChoice or ToChoice
        ' as they were.
        Me.Close()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class
