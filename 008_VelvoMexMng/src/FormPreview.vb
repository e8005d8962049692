''' <summary>
''' ログの表示・印刷（PrintData）
''' </summary>
Public Class FormPreview
    Inherits System.Windows.Forms.Form

End Class
