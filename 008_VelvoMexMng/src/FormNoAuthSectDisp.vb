''' <summary>
''' 送信権限のないセクション一覧の表示方法の設定（ControlInfo.NoAuthSectDisp）
''' </summary>
Public Class FormNoAuthSectDisp
    Inherits System.Windows.Forms.Form

End Class
