''' <summary>
''' バージョン情報
''' </summary>
Public Class FormVersion
    Inherits System.Windows.Forms.Form

End Class
