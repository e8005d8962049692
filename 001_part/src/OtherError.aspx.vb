Partial Public Class OtherError
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'ﾌﾞﾗｳｻﾞに保存しない
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        ' Shows the text a failing page stored in Session("EMsg") just before redirecting here.
        lblMsg.Text = Session("EMsg")
    End Sub

End Class
