Namespace Training
Public Class UserSearchResults
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Without a sch search term in the query string, the page goes back to Users.aspx.
        If IsNothing(Request.QueryString.Item("sch")) Then Response.Redirect("Users.aspx")
    End Sub

End Class
End Namespace
