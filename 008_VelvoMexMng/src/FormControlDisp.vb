''' <summary>
''' 制御情報の表示
''' </summary>
Public Class FormControlDisp
    Inherits System.Windows.Forms.Form

End Class
