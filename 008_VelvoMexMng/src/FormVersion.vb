''' <summary>
''' バージョン情報
''' </summary>
Public Class FormVersion

    Private Sub FormVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Title1 is the same title shown on the message boxes.
        LabelName.Text = Title1
        ' Shows the assembly version from the application's assembly information.
        LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

End Class
