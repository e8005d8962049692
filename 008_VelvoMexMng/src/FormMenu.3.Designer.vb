Partial Class FormMenu
    Inherits System.Windows.Forms.Form

End Class
