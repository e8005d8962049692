' Sends this ASP.NET page with a no-cache header set during page load.
Partial Class VelvoMexWrongEnv
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache)

    End Sub

End Class
