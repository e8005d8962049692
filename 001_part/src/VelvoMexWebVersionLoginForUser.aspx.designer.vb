Partial Public Class VelvoMexWebVersionLoginForUser

    Protected WithEvents txtUID As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtPWD As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents ButtonLogin As Global.System.Web.UI.WebControls.Button

    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label

    Public Shadows ReadOnly Property Master() As Global.MP
        Get
            Return CType(MyBase.Master, Global.MP)
        End Get
    End Property
End Class
