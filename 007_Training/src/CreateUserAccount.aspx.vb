Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic
Imports System.Web.Security

Namespace Training
''' <summary>
''' Page where a signed-in user in the "group" role creates an individual login tied to their own
''' group; other visitors are sent to the login page.
''' </summary>
Public Class CreateUserAccount
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Group of the signed-in user, set again on every request in Page_Load and passed to
    ''' AddGroupUser so the new account joins that group.
    ''' </summary>
    Dim gid As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only the presence of the gid query value is checked; the group actually used is looked
        ' up from the current user's provider key.
        If Not IsNothing(Request.QueryString("gid")) And User.IsInRole("group") Then
            gid = Common.GetGroupIDByUserID(Membership.GetUser.ProviderUserKey.ToString)
        Else
            Response.Redirect("Login.aspx")
        End If
       
    End Sub

    ''' <summary>
    ''' Returns an empty string when both the login name and the email are free; if both are taken,
    ''' the two messages are joined in order.
    ''' </summary>
    Private Function CheckItems() As String
        Dim msg As String = ""
        If Common.CheckLoginName(tbLogin.Text) > 0 Then msg = msg & " Login name is in use, please enter a different login name. "
        If Common.CheckMemberEmail(tbEmail.Text) > 0 Then msg = msg & " Email address is in use, please enter a different Email address."

        Return msg

    End Function

    Private Function CreateUser() As String
        Dim msg As String = Common.AddGroupLogin(tbLogin.Text, tbPass.Text, tbEmail.Text)
        ' If no membership user exists after AddGroupLogin, only its message is returned and no
        ' role or profile record is added.
        If Membership.GetUser(tbLogin.Text) Is Nothing Then Return msg
        Roles.AddUserToRole(tbLogin.Text, "user")
        'get the new login's provider key
        Dim user As MembershipUser = Membership.GetUser(tbLogin.Text)
        Dim muid As String = user.ProviderUserKey.ToString
        Dim status As Integer
        status = Common.AddGroupUser(muid, tbFname.Text, tbLname.Text, gid, tbComp.Text, tbAdr.Text, tbCity.Text, ddlState.SelectedValue, tbZip.Text, tbPhone.Text, tbEmail.Text, tbSiteCode.Text, 1)
        ' Any status above zero counts as failure; zero or a negative value is shown as success.
        If status > 0 Then
            msg = msg & " Error adding User. Error has been logged."
        Else
            msg = msg & " Your individual account is now active. Logout and log back in as you<br />to access the training materials and quizzes"
        End If

        Return msg

    End Function

    Protected Sub LoginStatus2_LoggedOut(ByVal sender As Object, ByVal e As EventArgs)
        Session.Abandon()
    End Sub

    Private Sub btnCreateLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCreateLogin.Click
        If Page.IsValid Then
            If Len(CheckItems()) = 0 Then
                lblAlert.Text = CreateUser()
            Else
                ' CheckItems runs a second time here, repeating both lookups to build the message.
                lblAlert.Text = CheckItems()
            End If

        Else
            lblAlert.Text = "All fields could not be validated. Please try again."

        End If
    End Sub

End Class
End Namespace
