Partial Public Class VelvoMexMenu

    Protected WithEvents lblUID As Global.System.Web.UI.WebControls.Label

    Protected WithEvents lblName As Global.System.Web.UI.WebControls.Label

    Protected WithEvents ButtonLogout As Global.System.Web.UI.WebControls.Button

    Public Shadows ReadOnly Property Master() As Global.MP
        Get
            Return CType(MyBase.Master, Global.MP)
        End Get
    End Property
End Class
