' Search requests pass validation and then go to UserSearchResults.aspx with the trimmed,
' URL-encoded search text.
Namespace Training
Partial Class Users
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' A failed validator leaves the user on this page with no redirect.
        If Page.IsValid Then
            FullSearch()
        End If
    End Sub

    Private Sub SearchRedirect()
        Dim searchStr As String = Trim(tbUserSearch.Text)
        ' GetUserIDByEmail returns nothing here. Its results are read back through aUserID,
        ' firstname and lastname.
        GetUserIDByEmail(searchStr)

        ' And evaluates all three tests. A user id and both names must be present before
        ' redirecting with the joined full name.
        If (Not IsNothing(aUserID)) And (Not IsNothing(firstname)) And (Not IsNothing(lastname)) Then
            Dim fullname As String = firstname & " " & lastname
            Response.Redirect("EditGroupUser.aspx?uid=" & aUserID & "&unm=" & System.Web.HttpUtility.UrlEncode(fullname))
        Else
            lblMsg.Text = "No user could be located with that email address"
        End If
    End Sub

    Private Sub FullSearch()
        Dim searchStr As String = Trim(tbUserSearch.Text)
        Response.Redirect("UserSearchResults.aspx?sch=" & System.Web.HttpUtility.UrlEncode(searchStr))
    End Sub
End Class
End Namespace
