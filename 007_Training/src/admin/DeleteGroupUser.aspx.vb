' Confirms and performs deletion of one user: Page_Load takes the id and name from the query
' string, and the delete button removes quiz data, the membership login and the user record.
Imports System.Web.Security
Namespace Training
Public Class DeleteGroupUser
    Inherits System.Web.UI.Page
    Public uName As String
    Dim uid As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsNothing(Request.QueryString("uid")) Or _
            IsNothing(Request.QueryString("unm")) _
            Then Response.Redirect("Users.aspx") : Exit Sub
        uid = Request.QueryString("uid")
        uName = Request.QueryString("unm")

    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Response.Redirect("Users.aspx")
    End Sub
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Common.DeleteUserQuizModuleData(uid)
        ' The login name is fetched before DeleteUserByID, since the membership account is deleted
        ' by login name rather than by id.
        Dim unm As String = Common.GetUserLogin(uid)
        Membership.DeleteUser(unm)
        Common.DeleteUserByID(uid)
        Response.Redirect("Users.aspx")
    End Sub
End Class
End Namespace
