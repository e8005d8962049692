''' <summary>
''' 総合権限の設定（ControlInfo.AllRight）
''' </summary>
Public Class FormTotalAuthorityMode
    Inherits System.Windows.Forms.Form

End Class
