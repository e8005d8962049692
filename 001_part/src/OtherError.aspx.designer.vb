Partial Public Class OtherError

    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label

End Class
