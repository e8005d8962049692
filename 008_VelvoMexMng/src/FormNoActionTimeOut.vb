''' <summary>
''' ループバック抑止タイムアウト時間の設定（ControlInfo.NoActionTimeOut）
''' </summary>
Public Class FormNoActionTimeOut
    Inherits System.Windows.Forms.Form

End Class
