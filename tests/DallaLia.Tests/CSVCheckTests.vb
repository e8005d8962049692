Imports System.IO
Imports Xunit
Imports DallaLia.DataArea

' Drives FormCSVCheck as its program shows it: a file is chosen, a kind is ticked, ButtonCheck is clicked.
Public Class CSVCheckTests

    ''' <summary>
    ''' Writes the lines to a fresh temp CSV, ticks one radio button by kind (1 section, 2 user, 3
    ''' right), and returns the form's result text after ButtonCheck. It also asserts that
    ''' ButtonClear empties both the result and file boxes.
    ''' </summary>
    Private Shared Function Check(kind As Integer, ParamArray lines() As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        File.WriteAllLines(path, lines)
        Using f As New DallaLia.FormCSVCheck
            f.Show()
            f.RBSection.Checked = (kind = 1)
            f.RBUser.Checked = (kind = 2)
            f.RBRight.Checked = (kind = 3)
            ' The form's private FileName field is set by reflection, so the check reads the temp
            ' file without a file dialog.
            Dim fld = GetType(DallaLia.FormCSVCheck).GetField("FileName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            fld.SetValue(f, path)
            f.TextFile.Text = path
            f.ButtonCheck.PerformClick()
            ' The result is captured before ButtonClear, which empties TextResult.
            Check = f.TextResult.Text
            f.ButtonClear.PerformClick()
            Assert.Equal("", f.TextResult.Text)
            Assert.Equal("", f.TextFile.Text)
        End Using
        File.Delete(path)
    End Function

    Private Const OK As String = "チェック結果は正常です。"

    <Fact>
    Sub SectionFileChecks()
        ' The leading "title" line still yields OK, so lines above the "#" header are not checked
        ' as data.
        Assert.Equal(OK, Check(1, "title", "#CODE,ECode,Name,NR,NRC,IR,IRC,x", "S1,E1,総務,,,,,", "E1,E2,経理,n.csv,C1,,,"))
        Assert.StartsWith(Msg84, Check(1, "#CODE", "S1,E1,総務"))
        Assert.StartsWith(Msg85, Check(1, "#CODE", "S1,E1,A,,,,,", "S1,E1,B,,,,,"))
        Assert.StartsWith(Msg203, Check(1, "#CODE", "S1,E1,,,,,,"))
        Assert.StartsWith(Msg214, Check(1, "#CODE", "S1,E1,A,,C1,,,"))
        Assert.StartsWith(Msg91, Check(1, "#CODE", "0000,E1,A,,,,,"))
        ' With no "#" header line, the row is not counted as data, and the result is exactly this
        ' message.
        Assert.Equal("データ行が1行もありません。", Check(1, "S1,E1,A,,,,,"))
    End Sub

    <Fact>
    Sub UserFileChecks()
        Const Good As String = "u01,pw,山田,課長,,E1,19991231,addr,03,free,d@x,r@x,1,ans,,,,,"
        Assert.Equal(OK, Check(2, "#CODE", Good, "u02,pw,田中,,Admin,E1,,,,,,,,,,,,,"))
        Assert.StartsWith(Msg84, Check(2, "#CODE", "u01,pw,山田"))
        ' Codes differing only in case ("u01" and "U01") are expected to be reported as the same
        ' code.
        Assert.StartsWith(Msg103, Check(2, "#CODE", Good, Good.Replace("u01", "U01")))
        Assert.StartsWith(Msg15, Check(2, "#CODE", Good.Replace(",E1,", ",,")))
        Assert.StartsWith(Msg106, Check(2, "#CODE", Good.Replace("u01", "000000")))
        Assert.StartsWith(Msg107, Check(2, "#CODE", Good.Replace("19991231", "19991331")))
        Assert.StartsWith(Msg105, Check(2, "#CODE", Good.Replace(",1,ans", ",5,ans")))
        Assert.StartsWith(Msg13, Check(2, "#CODE", Good.Replace(",1,ans", ",1,")))
    End Sub

    <Fact>
    Sub RightFileChecks()
        Assert.Equal(OK, Check(3, "#CODE,R1,R2", "S1,○,", "S2,,○"))
        ' A header naming R1 twice is expected to fail even though the data row is fine.
        Assert.StartsWith(Msg215, Check(3, "#CODE,R1,R1", "S1,○,"))
        Assert.StartsWith(Msg84, Check(3, "#CODE", "S1"))
        Assert.StartsWith(Msg84, Check(3, "#CODE,R1", "S1,x"))
        Assert.StartsWith(Msg85, Check(3, "#CODE,R1", "S1,○", "S1,"))
    End Sub

End Class
