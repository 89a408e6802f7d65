' Confirms and performs deletion of the group identified in the query string; Page_Load reads its
' id and name, and the delete button clears every dependent record before the group itself.
Namespace Training
Public Class DeleteGroup
    Inherits System.Web.UI.Page
    Public gName As String
    Dim gid As Integer

    ''' <summary>
    ''' Also runs on the delete postback, so gid is set here before btnDelete_Click uses it.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsNothing(Request.QueryString("gid")) Or _
            IsNothing(Request.QueryString("nm")) _
            Then Response.Redirect("Groups.aspx") : Exit Sub
        gid = Request.QueryString("gid")
        gName = Request.QueryString("nm")

    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Response.Redirect("Groups.aspx")
    End Sub
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Common.DeleteGroupUsersAndData(gid)
        Common.DeleteGroupModules(gid)
        Common.DeleteGroupLogin(gid)
        Common.DeleteGroupByID(gid)
        Response.Redirect("Groups.aspx")
    End Sub
End Class
End Namespace
