''' <summary>
''' 独立セクション情報の表示（FormIndSEctionEntry, FormIndSectionEdit から選択にも使う）
''' </summary>
Public Class FormIndSectionDisp
    Inherits System.Windows.Forms.Form

End Class
