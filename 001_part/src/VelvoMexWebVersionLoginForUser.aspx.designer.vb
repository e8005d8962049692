Partial Public Class VelvoMexWebVersionLoginForUser

    Protected WithEvents txtUID As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtPWD As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents ButtonLogin As Global.System.Web.UI.WebControls.Button

    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label

    Protected WithEvents DDLQuestion As Global.System.Web.UI.WebControls.DropDownList

    Protected WithEvents txtAnswer As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents ButtonPWDSend As Global.System.Web.UI.WebControls.Button

    Protected WithEvents HyperLinkSelfEntry As Global.System.Web.UI.WebControls.HyperLink

    Public Shadows ReadOnly Property Master() As Global.MP
        Get
            Return CType(MyBase.Master, Global.MP)
        End Get
    End Property
End Class
