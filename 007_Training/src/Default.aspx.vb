Imports System
Imports System.Web.Security

Namespace Training
    Public Class _Default
        Inherits System.Web.UI.Page
        Dim gid As Integer

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            'Check the login's role and redirect

            Dim member As MembershipUser = Membership.GetUser
            ' A "group" login has its group id looked up from its membership key and is sent to
            ' the account creation page with it; Response.Redirect ends the response, so the role
            ' checks after it do not run.
            If User.IsInRole("group") Then
                gid = Common.GetGroupIDByUserID(member.ProviderUserKey.ToString)
                Response.Redirect("CreateUserAccount.aspx?gid=" & gid)
            End If
            If User.IsInRole("user") Then
                Response.Redirect("Training.aspx")
            End If

            ' Either administrator role leads to the admin area; a login with none of these roles
            ' stays on this page.
            If User.IsInRole("administrator") Or User.IsInRole("superadmin") Then
                Response.Redirect("admin/default.aspx")
            End If


        End Sub
    End Class
End Namespace
