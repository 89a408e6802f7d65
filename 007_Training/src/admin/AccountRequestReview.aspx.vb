Imports System
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace Training
''' <summary>
''' Lets an admin review a pending account request and turn it into a membership login. Page_Load
''' reads the request id from the "uid" query string on every load, so the update and delete
''' handlers can use it, and sends the user back to the request list when it is absent. The form is
''' filled only on the first load, so edited values survive postbacks. On update, the login name and
''' email are checked for uniqueness first. Then the login is created, added to a role and linked
''' back to the request record.
''' </summary>
Public Class AccountRequestReview
    Inherits System.Web.UI.Page
    Dim uid As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsNothing(Request.QueryString("uid")) Then
            ' CInt throws if uid is not numeric.
            uid = CInt(Request.QueryString("uid"))
            If Not Page.IsPostBack Then
                LoadUserData(uid)
            End If
        Else
            Response.Redirect("AccountRequests.aspx")
        End If
    End Sub
    Private Sub LoadUserData(ByVal uid As Integer)
        Dim loginname As String
        ' This call fills the shared Common fields that are read below, so it must come first.
        Common.GetUserForReview(uid)
        lblFname.Text = Common.firstname
        lblLname.Text = Common.lastname
        lblAddress.Text = Common.address
        lblCity.Text = Common.city
        lblState.Text = Common.state
        lblZip.Text = Common.zipcode
        lblPhone.Text = Common.phone
        lblEmail.Text = Common.email
        lblCompany.Text = Common.company
        lblCreated.Text = Common.createddate
        ' The suggested login is the first initial plus the last name, lowercased and stripped of
        ' apostrophes, spaces and hyphens, e.g. "Mary" and "O'Neil-Smith" give "moneilsmith".
        loginname = LCase(Left(Common.firstname, 1) & Common.lastname)
        loginname = Replace(loginname, "'", "")
        loginname = Replace(loginname, " ", "")
        loginname = Replace(loginname, "-", "")
        tbLogin.Text = loginname
        tbEmail.Text = Common.email
        tbEConf.Text = Common.email
    End Sub
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdate.Click
        If Page.IsValid Then
            ' Any non-empty uniqueness message blocks account creation.
            If Len(CheckItems()) <> 0 Then
                lblAlert.Text = CheckItems()
            Else
                lblAlert.Text = UpdateUser(uid)
                ' Credentials are emailed only when the account is active and the result is
                ' exactly the success text from AddGroupLogin; an appended update error also stops
                ' the email.
                If rblActive.SelectedValue = 1 And lblAlert.Text = "Account Creation was successful." Then
                    Common.SendEmail(tbEmail.Text, "Training Account", "Your Training account is active.<br />Login Name: " & tbLogin.Text & "<br />Password: " & tbPass.Text)
                End If
            End If
        Else
            lblAlert.Text = "All fields could not be validated. Please try again."
        End If
    End Sub
    Private Function CheckItems() As String
        Dim labelMsg As String = ""
        Dim chk As Integer
        chk = Common.CheckLoginName(tbLogin.Text)         'Check if login name is unique
        If chk > 0 Then
            labelMsg &= " Login name is in use, please enter a different login name. "
        End If
        chk = Common.CheckMemberEmail(tbEmail.Text)       'Check if email address is unique
        If chk > 0 Then
            labelMsg &= " Email address is in use, please enter a different Email address."
        End If
        Return labelMsg
    End Function
    Private Function UpdateUser(ByVal uid As Integer) As String
        Dim errorString As String
        Dim errorCheck As Integer
        Dim u As MembershipUser
        Dim newKey As String
        errorString = Common.AddGroupLogin(Me.tbLogin.Text, Me.tbPass.Text, tbEmail.Text)  'Add user to membership and create stored procedure to add to user table and create Login entry in Members table
        ' If no membership user exists, the message from AddGroupLogin is returned and no role or
        ' link is added.
        If Membership.GetUser(tbLogin.Text) Is Nothing Then Return errorString
        Roles.AddUserToRole(tbLogin.Text, "user")   'Add user to a root level role
        u = Membership.GetUser(tbLogin.Text)
        newKey = u.ProviderUserKey.ToString()       'Get the users System Key
        errorCheck = Common.UpdateUserWithMembership(uid, newKey, tbEmail.Text, CInt(rblActive.SelectedValue))
        ' A positive result adds an error note but keeps the creation message.
        If errorCheck > 0 Then
            errorString &= " Error updating User. Error has been logged."
        End If
        Return errorString
    End Function
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        rblActive.SelectedValue = 1
        tbLogin.Text = String.Empty
        tbPass.Text = String.Empty
        tbPConf.Text = String.Empty
        tbEmail.Text = String.Empty
        tbEConf.Text = String.Empty
        lblAlert.Text = String.Empty
    End Sub
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' The request record is deleted before returning to the list.
        Common.DeleteNonMemberUser(uid)
        Response.Redirect("AccountRequests.aspx")
    End Sub
End Class
End Namespace
