''' <summary>
''' 異動元・異動先の独立セクションの選択
''' ChoiceIndicate True: the source of the transfer (FSectionWk, FromChoice); False: the target (TSectionWk, ToChoice).
''' </summary>
Public Class FormMoveIndSectionChoice
    Inherits FormMoveSectionChoice

    Public Sub New()
        Table = "IndSectionInfo"
        KindName = "独立"
        Code = 386
    End Sub

End Class
