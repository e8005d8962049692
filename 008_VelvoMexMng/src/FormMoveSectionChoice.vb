''' <summary>
''' 異動元・異動先の通常セクションの選択
''' </summary>
Public Class FormMoveSectionChoice
    Inherits System.Windows.Forms.Form

End Class
