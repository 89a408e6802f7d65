' Lets a superadmin manage the accounts listed in GridView1: row checkboxes set approval and the
' Administrator role, and an UnlockUser row command unlocks an account. Each handler finds its row
' from the control that raised the event and reads the user name from DataKeys.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.Security

Namespace Training
Public Partial Class AllUsers
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Users outside the superadmin role are redirected, which ends the request before the
        ' grid's event handlers run.
        If Not User.IsInRole("superadmin") Then
            Response.Redirect("Default.aspx")
        End If


    End Sub

    Protected Sub ToggleApproved(ByVal sender As Object, ByVal e As EventArgs)

        Dim chkApproved As CheckBox = DirectCast(sender, CheckBox)
        ' The checkbox sits in a cell, so its grandparent is the row; RowIndex picks the DataKeys
        ' entry holding the user name.
        Dim UserRow As GridViewRow = DirectCast(chkApproved.Parent.Parent, GridViewRow)
        Dim UserName As String = CStr(GridView1.DataKeys(UserRow.RowIndex).Value)
        Dim User As MembershipUser = Membership.GetUser(UserName)
        User.IsApproved = chkApproved.Checked
        ' The change to IsApproved is not saved until UpdateUser is called.
        Membership.UpdateUser(User)


    End Sub
    Protected Sub ToggleAdministrator(ByVal sender As Object, ByVal e As EventArgs)

        Dim chkAdministrator As CheckBox = DirectCast(sender, CheckBox)
        Dim UserRow As GridViewRow = DirectCast(chkAdministrator.Parent.Parent, GridViewRow)
        Dim UserName As String = CStr(GridView1.DataKeys(UserRow.RowIndex).Value)
        Dim User As MembershipUser = Membership.GetUser(UserName)

        If chkAdministrator.Checked Then
            Roles.AddUserToRole(UserName, "Administrator")
        Else
            Roles.RemoveUserFromRole(UserName, "Administrator")
        End If


    End Sub

    Protected Sub GridView1_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles GridView1.RowCommand
        If e.CommandName = "UnlockUser" Then
            Dim btnUnlock As LinkButton = DirectCast(e.CommandSource, LinkButton)
            Dim UserRow As GridViewRow = DirectCast(btnUnlock.Parent.Parent, GridViewRow)
            Dim UserName As String = CStr(GridView1.DataKeys(UserRow.RowIndex).Value)
            Dim User As MembershipUser = Membership.GetUser(UserName)
            User.UnlockUser()
            ' Rebinding refreshes the grid so the row shows the unlocked state.
            GridView1.DataBind()
        End If

    End Sub

End Class
End Namespace
