Imports System.Web.Security
Imports System.Web

Namespace Training
Public Class ChangeGroupPassword
    Inherits System.Web.UI.Page
    Public gName As String
    Dim gid As Integer
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Both gid and nm are required, and a missing one leads back to Groups.aspx. A non-numeric
        ' gid throws when it is converted to Integer.
        If IsNothing(Request.QueryString.Item("gid")) Or IsNothing(Request.QueryString.Item("nm")) Then
            Response.Redirect("Groups.aspx")
        Else
            gid = Request.QueryString.Item("gid")
            gName = Request.QueryString.Item("nm")
        End If
    End Sub

    Private Sub btnChangePass_Click(sender As Object, e As EventArgs) Handles btnChangePass.Click
        ' The group's login name is looked up from gid before validation. ChangeMembershipPassword
        ' reports success as a Boolean.
        Dim gLogin As String = GetGroupLogin(gid)
        If Page.IsValid Then
            If ChangeMembershipPassword(gLogin, tbPass.Text) Then
                ' gName comes from the query string, so it is HTML-encoded before it goes into the
                ' label.
                lblResponse.Text = "Password for " & HttpUtility.HtmlEncode(gName) & " has been changed"
            Else
                lblResponse.Text = "An error occurred on password change. Error has been logged.<br />Technical support has been alerted."
            End If
        Else
            lblResponse.Text = "<b>There was a problem validating the form. Please try again.</b>"
        End If

    End Sub
End Class
End Namespace
