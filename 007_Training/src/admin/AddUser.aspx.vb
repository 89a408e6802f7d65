' Creates a user from an admin form: a login name already in use is rejected; otherwise the
' membership account is created, given the user role and linked to a profile row by its provider
' key. Every outcome appears as text in lblAlert.
Imports System
Imports System.Data.SqlClient
Imports System.Web.Security

Namespace Training
Public Partial Class AddUser
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub btnAddUser_Click(sender As Object, e As EventArgs) Handles btnAddUser.Click
        If Page.IsValid Then
            'Check if group/site code is in system
            If Len(CheckItems()) <> 0 Then
                lblAlert.Text = CheckItems()
            Else
                lblAlert.Text = CreateUser()
            End If
        Else
            lblAlert.Text = "All fields could not be validated. Please try again."
        End If

    End Sub

    Private Function CheckItems() As String
        Dim AlertText As String = ""
        Dim UserCount As Integer = Common.CheckLoginName(tbLogin.Text)
        ' Any count above zero means the name is taken.
        If UserCount > 0 Then
            AlertText += " Login name is in use, please enter a different login name. "
        End If
        Return AlertText
    End Function

    Private Function CreateUser() As String
        Dim Status As String
        Dim UserStatus As Integer
        Dim UserGUID As String
        Dim MemberShipInfo As MembershipUser
        Status = Common.AddGroupLogin(tbLogin.Text, tbPass.Text, tbEmail.Text)
        ' Success is judged by whether the account now exists, not by Status; if it does not,
        ' Status alone is returned.
        If Membership.GetUser(tbLogin.Text) Is Nothing Then Return Status
        'add user to role (user)
        Roles.AddUserToRole(tbLogin.Text, "user")
        'get GUID
        MemberShipInfo = Membership.GetUser(tbLogin.Text)
        UserGUID = MemberShipInfo.ProviderUserKey.ToString
        'add group userinfo
        UserStatus = Common.AddGroupUser(UserGUID, tbFname.Text, tbLname.Text, CInt(ddlGroup.SelectedValue), tbComp.Text, tbAdr.Text, tbCity.Text, CInt(ddlState.SelectedValue), tbZip.Text, tbPhone.Text, tbEmail.Text, tbSiteCode.Text, CInt(rblActive.SelectedValue))
        ' A positive result from AddGroupUser marks a failure and appends the error notice to
        ' Status.
        If UserStatus > 0 Then
            Status += " Error adding User. Error has been logged."
        End If

        Return Status
    End Function

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click

        tbFname.Text = String.Empty
        tbLname.Text = String.Empty
        ' Company, address, city, state, zip, phone and site code are not reset.
        ddlGroup.SelectedValue = CStr(-1)
        rblActive.SelectedValue = CStr(1)
        tbLogin.Text = String.Empty
        tbPass.Text = String.Empty
        tbPConf.Text = String.Empty
        tbEmail.Text = String.Empty
        tbEConf.Text = String.Empty
        lblAlert.Text = String.Empty

    End Sub


End Class
End Namespace
