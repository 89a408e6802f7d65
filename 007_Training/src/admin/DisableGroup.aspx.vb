' Toggles login access for a group's shared membership account. Page_Load reads the group id and
' name, then SetLabel looks up the group's login and shows its state with only the matching button
' visible. Disable and Enable each reload the MembershipUser, flip IsApproved, save it with
' UpdateUser and return to the group list.
Imports System.Web.Security
Namespace Training
Public Class DisableGroup
    Inherits System.Web.UI.Page
    Public gName As String
    Dim gid As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsNothing(Request.QueryString("gid")) Or _
            IsNothing(Request.QueryString("nm")) _
            Then Response.Redirect("Groups.aspx") : Exit Sub
        gid = Request.QueryString("gid")
        gName = Request.QueryString("nm")
        SetLabel(gid)

    End Sub
    ''' <summary>
    ''' IsApproved decides the wording and which one of the two buttons appears; names are
    ''' HTML-encoded because the label itself contains markup.
    ''' </summary>
    Private Sub SetLabel(ByVal gid)
        Dim unm As String = Common.GetGroupLogin(gid)
        Dim mu As MembershipUser = Membership.GetUser(unm)
        If mu.IsApproved() Then
            lblCurrent.Text = "Group: <b>" & Server.HtmlEncode(gName) & "</b> User: <b>" & Server.HtmlEncode(unm) & "</b> currently has login access."
            btnDisable.Visible = True
            btnEnable.Visible = False
        Else
            lblCurrent.Text = "Group: <b>" & Server.HtmlEncode(gName) & "</b> User: <b>" & Server.HtmlEncode(unm) & "</b> is currently locked out."
            btnDisable.Visible = False
            btnEnable.Visible = True
        End If
    End Sub
    Private Sub btnDisable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDisable.Click
        Dim unm As String = Common.GetGroupLogin(gid)
        Dim mu As MembershipUser = Membership.GetUser(unm)
        ' Setting IsApproved to False blocks sign-in for this login; nothing changes until
        ' UpdateUser saves it.
        mu.IsApproved = False
        Membership.UpdateUser(mu)
        Response.Redirect("Groups.aspx")
    End Sub
    Private Sub btnEnable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnable.Click
        Dim unm As String = Common.GetGroupLogin(gid)
        Dim mu As MembershipUser = Membership.GetUser(unm)
        mu.IsApproved = True
        Membership.UpdateUser(mu)
        Response.Redirect("Groups.aspx")
    End Sub

End Class
End Namespace
