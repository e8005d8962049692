' Each request, postbacks included, marks the response no-cache and calls SessionAbandon on the
' master page; the focused return button redirects to the user login page.
Imports System.Web


Partial Class VelvoMexTimeOut
    Inherits System.Web.UI.Page

    Protected Sub ButtonReturn_Click(sender As Object, e As EventArgs) Handles ButtonReturn.Click
        Response.Redirect("VelvoMexWebVersionLoginForUser.aspx")
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' With no-cache set, going Back re-requests the page instead of showing a cached copy.
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Master.SessionAbandon()

        ButtonReturn.Focus()
    End Sub


End Class
