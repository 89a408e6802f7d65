Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Training
''' <summary>
''' A user-editing admin page takes a numeric user id and a display name from the query string, and
''' fills the form only on the first request. Two buttons save the profile fields or the login
''' fields. The profile button also syncs a changed email to the membership user. The login button
''' can change the password, the login email or both, and then mails the new password. On each
''' postback, the password and email checkboxes switch their inputs and validators on or off before
''' validation.
''' </summary>
Public Class EditGroupUser
    Inherits System.Web.UI.Page

    Public uName As String
    Private uid As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Or evaluates both tests, so either missing parameter sends the user back to the list. A
        ' non-numeric uid makes CInt throw.
        If IsNothing(Request.QueryString("uid")) Or IsNothing(Request.QueryString("unm")) Then
            Response.Redirect("Users.aspx")
        Else
            uid = CInt(Request.QueryString("uid"))
            uName = Request.QueryString("unm")

            ' Runs on postbacks too, so the click handlers below see the stored values, not the
            ' posted ones.
            GetUserInfo(uid)

            ' Filling only on first load keeps the admin's posted edits from being overwritten.
            If Not Page.IsPostBack() Then
                LoadVariables()
            Else
                ' Disabled validators are skipped by Page.IsValid, so an unchecked section cannot
                ' block submission.
                If cbPassword.Checked Then
                    EnablePassword()
                Else
                    DisablePassword()
                End If

                If cbEmail.Checked Then
                    EnableEmail()
                Else
                    DisableEmail()
                End If
            End If
        End If


    End Sub

    Private Sub LoadVariables()

        tbFname.Text = firstname
        tbLname.Text = lastname
        tbAddress.Text = address
        tbCity.Text = city
        ' Setting SelectedValue to a value not in the list throws, so a state id of zero or less
        ' leaves the default selection.
        If stateid > 0 Then
            ddlState.SelectedValue = CStr(stateid)
        End If

        tbZip.Text = zipcode
        tbPhone.Text = phone
        tbEmail.Text = email
        ddlGroup.SelectedValue = groupid
        tbSiteCode.Text = sitecode
        rblActive.SelectedValue = CStr(active)

        lblLogin.Text = GetUserLogin(uid)
    End Sub

    Private Sub EnablePassword()
        tbPass.Enabled = True
        rfPasword.Enabled = True
        tbPConf.Enabled = True
        rfPassConf.Enabled = True
        cvPass.Enabled = True
    End Sub

    Private Sub DisablePassword()
        tbPass.Enabled = False
        rfPasword.Enabled = False
        tbPConf.Enabled = False
        rfPassConf.Enabled = False
        cvPass.Enabled = False
    End Sub

    Private Sub EnableEmail()
        tbLEmail.Enabled = True
        rfLEmail.Enabled = True
        reLEmail.Enabled = True
        tbEConf.Enabled = True
        rfEConf.Enabled = True
        cvEmail.Enabled = True
    End Sub

    Private Sub DisableEmail()
        tbLEmail.Enabled = False
        rfLEmail.Enabled = False
        reLEmail.Enabled = False
        tbEConf.Enabled = False
        rfEConf.Enabled = False
        cvEmail.Enabled = False
    End Sub

    Private Sub btnUserInfo_Click(sender As Object, e As EventArgs) Handles btnUserInfo.Click
        If Page.IsValid Then
            ' A result above zero is treated as an error.
            If UpdateUserInfo(uid, tbFname.Text, tbLname.Text, CInt(ddlGroup.SelectedValue), tbAddress.Text,
                              tbCity.Text, CInt(ddlState.SelectedValue), tbZip.Text, tbPhone.Text, tbEmail.Text,
                              tbSiteCode.Text, CInt(rblActive.SelectedValue)) > 0 Then
                lblInfoMsg.Text = "An Error occurred updating user information. Error has been logged."
            Else
                lblInfoMsg.Text = "User Information has been updated."
            End If

            ' `email` still holds the stored address here, so this runs only when the posted
            ' address differs from the stored one. It runs whatever UpdateUserInfo returned.
            If Trim(tbEmail.Text) <> email Then
                Dim mUser As MembershipUser = Membership.GetUser(GetUserLogin(uid))
                mUser.Email = Trim(tbEmail.Text)
                Membership.UpdateUser(mUser)
            End If

        Else
            lblInfoMsg.Text = "There was a problem validating form fields. Please try again."
        End If
    End Sub

    Private Sub btnLoginInfo_Click(sender As Object, e As EventArgs) Handles btnLoginInfo.Click
        If Not Page.IsValid Then
            lblLoginMsg.Text = "There was a problem validating form fields. Please try again."
            Exit Sub
        End If
        Dim mUser As MembershipUser = Membership.GetUser(GetUserLogin(uid))

        ' The password is changed before the email, and the notice below is sent only after both
        ' steps.
        If cbPassword.Checked Then
            ChangeMembershipPassword(GetUserLogin(uid), tbPass.Text)
        End If

        If cbEmail.Checked Then
            mUser.Email = Trim(tbLEmail.Text)
            Membership.UpdateUser(mUser)
        End If

        If cbPassword.Checked Then
            ' When the email is changed too, the new address gets the notice. Otherwise it goes to
            ' the address read before any update.
            If cbEmail.Checked Then
                SendEmail(tbLEmail.Text, "Training Request Response",
                          "Your request for a new password has been accepted. Your new password is: " + tbPass.Text)
            Else
                SendEmail(mUser.Email, "Training Request Response",
                          "Your request for a new password has been accepted. Your new password is: " + tbPass.Text)
            End If
        End If

        ' Shown whenever validation passed, even if neither box was checked.
        lblLoginMsg.Text = "Login Information has been updated."
    End Sub
End Class
End Namespace
