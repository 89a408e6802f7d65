Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Drawing.Imaging

Namespace Training
Public Class AddGroup
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

#Region "buttons"
    ''' <summary>
    ''' Runs only after the page validators pass. A non-empty result from CheckItems is shown
    ''' instead of creating anything, so creation happens only when every uniqueness and length
    ''' check is clear.
    ''' </summary>
    Private Sub btnAddGroup_Click(sender As Object, e As EventArgs) Handles btnAddGroup.Click
        If Me.Page.IsValid = True Then
            If Len(CheckItems()) <> 0 Then
                lblReturn.Text = CheckItems()
            Else
                lblReturn.Text = CreateGroup()
            End If
        Else
            lblReturn.Text = "Required Elements could not be validated. Contact Webmaster."
        End If
    End Sub

    ''' <summary>
    ''' Builds one message by appending a sentence for each failed rule, and an empty string means
    ''' all checks passed. Group name, login and email are each rejected when the Common lookup
    ''' returns a count above zero. Passwords shorter than 6 characters are rejected, so a
    ''' 5-character password adds the length message.
    ''' </summary>
    Private Function CheckItems() As String
        Dim CheckString As String = ""

        If Common.CheckGroupName(tbGroup.Text) > 0 Then
            CheckString = CheckString + "Group name is in use, please enter a different group name. "
        End If

        If Common.CheckLoginName(tbLogin.Text) > 0 Then
            CheckString = CheckString + " Login name is in use, please enter a different login name. "
        End If

        If Common.CheckMemberEmail(tbEmail.Text) > 0 Then
            CheckString = CheckString + " Email address is in use, please enter a different Email address."
        End If

        If Len(tbPass.Text) < 6 Then
            CheckString = CheckString + " Password must be 6 characters or greater."
        End If

        Return CheckString
    End Function

    ''' <summary>
    ''' Creates the group in this order: optional logo upload, membership login, "group" role, group
    ''' account row, then the initial module. A failed upload stops before any account is made. The
    ''' returned text starts as AddGroupLogin's response and gains an error note if the account
    ''' insert fails.
    ''' </summary>
    Private Function CreateGroup() As String
        'add the logo file check and send to uploadfile, else make string empty
        Dim logoFile As String
        Dim strResponse As String
        ' When no file is chosen, the logo name is left empty and the group is still created
        ' without a logo.
        If fuLogo.FileName <> String.Empty Or fuLogo.FileName <> "" Then
            logoFile = UploadFile()
            If logoFile = String.Empty Then
                strResponse = "logo upload failed, group creation aborted."
                Return strResponse
            End If
        Else
            logoFile = String.Empty
        End If
        strResponse = Common.AddGroupLogin(tbLogin.Text, tbPass.Text, tbEmail.Text)
        ' If no membership user exists after AddGroupLogin, the login step is treated as failed
        ' and its response is returned without adding role or group rows.
        If System.Web.Security.Membership.GetUser(tbLogin.Text) Is Nothing Then Return strResponse
        System.Web.Security.Roles.AddUserToRole(tbLogin.Text, "group")

        Dim dbResponse As Integer
        Dim mu As System.Web.Security.MembershipUser = System.Web.Security.Membership.GetUser(tbLogin.Text)
        ' The provider key ties the group account row to the membership user, and it is used again
        ' below to look up the new group's ID.
        Dim muid As String = mu.ProviderUserKey.ToString

        dbResponse = Common.AddGroupAccount(tbGroup.Text, muid, logoFile)
        ' A positive result from AddGroupAccount means failure, and the login and role already
        ' created are left in place.
        If dbResponse > 0 Then
            strResponse = strResponse + " Error adding GroupName. Error has been logged."
        Else
            'if everything is good lets set them up with the Administrator Pre-registration module
            Dim gid As Integer = Common.GetGroupIDByMembershipID(muid)
            ' Module ID 1 is attached to each new group. A failure here is only logged, so the
            ' user still sees the success response.
            If Common.AddGroupModule(gid, 1) > 0 Then
                Common.log.Error("ERROR * Adding Initial Group Module Failed for GroupID: " + CStr(gid))
            End If
        End If

        Return strResponse
    End Function

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        tbGroup.Text = String.Empty
        tbLogin.Text = String.Empty
        tbPass.Text = String.Empty
        tbPConf.Text = String.Empty
        tbEmail.Text = String.Empty
        tbEConf.Text = String.Empty
        lblReturn.Text = String.Empty
    End Sub

#End Region

#Region "code"

    ''' <summary>
    ''' Saves the posted logo under images/logos as a new GUID plus the lower-cased original
    ''' extension, so the client's file name is not used on disk. Returns the saved name, or an
    ''' empty string on any failure.
    ''' </summary>
    Private Function UploadFile() As String
        Dim dbOut As Boolean = False
        Dim fname = Me.fuLogo.PostedFile.FileName
        Dim ftype As String = Me.fuLogo.PostedFile.ContentType
        Dim flen As String = Me.fuLogo.PostedFile.ContentLength
        Dim location As String = Server.MapPath("../images/logos")
        Dim retFile As String
        Dim ext As String = Path.GetExtension(Path.GetFileName(fname))

        Try
            ' A file whose extension matches no installed image decoder is rejected and logged
            ' before anything is written.
            If Not IsImageExtension(ext) Then
                Common.log.Error("Error uploading logo * unsupported file type: " + ext)
                Return String.Empty
            End If
            ' The "N" format gives 32 hex digits without hyphens, so a .PNG upload is saved as a
            ' 32-character name followed by ".png".
            Dim saveName As String = Guid.NewGuid().ToString("N") + ext.ToLowerInvariant()
            Me.fuLogo.PostedFile.SaveAs(location + "\" + saveName)
            dbOut = True
            If dbOut = True Then
                retFile = saveName
            Else
                retFile = String.Empty
            End If
        Catch ex As Exception
            Common.log.Error("Error uploading logo * " + ex.ToString)
            retFile = String.Empty
        End Try
        Return retFile
    End Function

    ''' <summary>
    ''' Accepts an extension only if some GDI+ image decoder lists it. Decoder lists are
    ''' semicolon-separated patterns such as "*.JPG;*.JPEG", so each pattern is trimmed and loses
    ''' its leading asterisk to become ".JPG". That is compared case-insensitively with ext, which
    ''' includes its dot.
    ''' </summary>
    Private Shared Function IsImageExtension(ext As String) As Boolean
        ' Path.GetExtension returns an empty string for names without a dot, so such files are
        ' rejected.
        If String.IsNullOrEmpty(ext) Then Return False
        For Each codec As ImageCodecInfo In ImageCodecInfo.GetImageDecoders()
            For Each pattern As String In codec.FilenameExtension.Split(";"c)
                If String.Equals(pattern.Trim().TrimStart("*"c), ext, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
        Next
        Return False
    End Function

#End Region
End Class
End Namespace
