Partial Public Class VelvoMexAddressee

    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label

    Protected WithEvents DDLSection As Global.System.Web.UI.WebControls.DropDownList

    Protected WithEvents ButtonSection As Global.System.Web.UI.WebControls.Button

    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label

    Protected WithEvents CBLUser As Global.System.Web.UI.WebControls.CheckBoxList

    Protected WithEvents ButtonOK As Global.System.Web.UI.WebControls.Button

    Protected WithEvents ButtonReturn As Global.System.Web.UI.WebControls.Button

    Public Shadows ReadOnly Property Master() As Global.MP
        Get
            Return CType(MyBase.Master, Global.MP)
        End Get
    End Property
End Class
