' Confirms and then deletes one group's user results. Load needs gid and nm, otherwise it
' redirects to Groups.aspx. Delete purges the results and then shows post instead of pre.
Imports System.Data.SqlClient
Imports Training

Namespace Training
Public Class PurgeUserResults
    Inherits System.Web.UI.Page
    Public gName As String
    Dim gid As Integer
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Retrive the group to be purge
        If IsNothing(Request.QueryString("gid")) Or IsNothing(Request.QueryString("nm")) Then
            Response.Redirect("Groups.aspx")
            Exit Sub
        End If
        ' Load runs on postbacks too, so gid is read again here before btnDelete_Click uses it.
        gid = CInt(Request.QueryString("gid"))
        gName = Request.QueryString("nm")
        ' The name is HTML-encoded because it comes straight from the query string.
        lblGroup.Text = Server.HtmlEncode(gName)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Response.Redirect("Groups.aspx")
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Common.DeleteGroupUserResults(gid)
        pre.Visible = False
        post.Visible = True
    End Sub
End Class
End Namespace
