Partial Public Class VelvoMexSelfInfo

    Protected WithEvents lblUID As Global.System.Web.UI.WebControls.Label

    Protected WithEvents txtPWD As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtPWD2 As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtName As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtRole As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtDOB As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtAddr As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtTelNo As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtDAddr As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtRAddr As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents DDLQuestion As Global.System.Web.UI.WebControls.DropDownList

    Protected WithEvents txtAnswer As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents txtFree As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents ButtonUpdate As Global.System.Web.UI.WebControls.Button

    Protected WithEvents ButtonReturn As Global.System.Web.UI.WebControls.Button

    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label

    Public Shadows ReadOnly Property Master() As Global.MP
        Get
            Return CType(MyBase.Master, Global.MP)
        End Get
    End Property
End Class
