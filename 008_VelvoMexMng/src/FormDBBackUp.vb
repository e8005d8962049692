''' <summary>
''' データベースのバックアップ
''' </summary>
Public Class FormDBBackUp
    Inherits System.Windows.Forms.Form

End Class
