''' <summary>
''' 異動元・異動先の独立セクションの選択
''' </summary>
Public Class FormMoveIndSectionChoice
    Inherits System.Windows.Forms.Form

End Class
