''' <summary>
''' 通常セクション権限の設定（ControlInfo.NRight）
''' </summary>
Public Class FormAuthorityMode
    Inherits System.Windows.Forms.Form

End Class
