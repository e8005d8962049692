''' <summary>
''' セクション情報の表示・印刷（FormSectionEdit, FormSectionManualEntry から選択にも使う）
''' </summary>
Public Class FormSectionDisp
    Inherits System.Windows.Forms.Form

End Class
