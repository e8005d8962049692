''' <summary>
''' Lets the user pick between two section-selection dialogs, shows the chosen one modally, then
''' closes itself once the matching flag reports a selection.
''' </summary>
Public Class FormSectionKindChoice

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonN.Click
        My.Forms.FormMoveSectionChoice.ShowDialog()
        My.Forms.FormMoveSectionChoice.Close()
        ' ChoiceIndicate decides which flag counts: FromChoice when set, ToChoice when clear; if
        ' that flag is false, this form stays open for another try.
        If ChoiceIndicate And FromChoice Then Close()
        If Not ChoiceIndicate And ToChoice Then Close()
    End Sub

    Private Sub ButtonI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI.Click
        My.Forms.FormMoveIndSectionChoice.ShowDialog()
        My.Forms.FormMoveIndSectionChoice.Close()
        ' The same closing test as the other button applies after the alternative dialog returns.
        If ChoiceIndicate And FromChoice Then Close()
        If Not ChoiceIndicate And ToChoice Then Close()
    End Sub
End Class
