' Every load, postbacks included, disables caching, calls the master's SessionAbandon and focuses
' the return button, whose click redirects to the user login page.
Imports System.Web


Partial Class VelvoMexNoActionTimeOut
    Inherits System.Web.UI.Page

    Protected Sub ButtonReturn_Click(sender As Object, e As EventArgs) Handles ButtonReturn.Click
        Response.Redirect("VelvoMexWebVersionLoginForUser.aspx")
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Marking the response no-cache keeps the browser from redisplaying a stored copy.
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Master.SessionAbandon()

        ButtonReturn.Focus()
    End Sub


End Class
