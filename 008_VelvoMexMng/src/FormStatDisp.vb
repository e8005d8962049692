''' <summary>
''' 格納データの統計表示
''' </summary>
Public Class FormStatDisp
    Inherits System.Windows.Forms.Form

End Class
