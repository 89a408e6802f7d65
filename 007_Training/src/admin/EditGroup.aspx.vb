Imports System.IO
Imports System.Drawing.Imaging
Imports System.Web.Security

Namespace Training
Public Class EditGroup
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If IsNothing(Request.QueryString("gid")) Or IsNothing(Request.QueryString("gnm")) Then

            Response.Redirect("Groups.aspx")

        Else
            gid = Request.QueryString("gid")
            gName = Request.QueryString("gnm")

        End If

        ' On first load the text boxes are filled. On postback the login is fetched again for
        ' ChangeEmail and ChangePassword. Each checkbox then turns its section's fields and
        ' validators on or off. This runs before the button click handler, so Page.IsValid only
        ' weighs validators of checked sections.
        If Not Page.IsPostBack Then

            LoadGroupFields()

        Else
            oLog = GetGroupLogin(gid)


            If cbPassword.Checked Then
                EnablePassword()
            Else
                DisablePassword()           'otherwise disable
            End If

            If cbEmail.Checked Then
                EnableEmail()
            Else
                DisableEmail()
            End If

            If cbLogo.Checked Then
                EnableFileUpload()
            Else
                DisableFileUpload()
            End If

        End If


    End Sub

    ''' <summary>
    ''' The password boxes and their three validators are switched together, so a checked box makes
    ''' the password entries subject to validation.
    ''' </summary>
    Private Sub EnablePassword()

        tbPass.Enabled = True
        rfPass.Enabled = True
        tbPConf.Enabled = True
        rfPConf.Enabled = True
        cvPassword.Enabled = True

    End Sub

    Private Sub DisablePassword()

        tbPass.Enabled = False
        rfPass.Enabled = False
        tbPConf.Enabled = False
        rfPConf.Enabled = False
        cvPassword.Enabled = False

    End Sub

    ''' <summary>
    ''' The email boxes and all four of their validators are switched as one unit, matching the
    ''' password section.
    ''' </summary>
    Private Sub EnableEmail()

        tbEmail.Enabled = True
        rfEmail.Enabled = True
        reEmail.Enabled = True
        tbEConf.Enabled = True
        rfEConf.Enabled = True
        cvEmail.Enabled = True

    End Sub

    Private Sub DisableEmail()

        tbEmail.Enabled = False
        rfEmail.Enabled = False
        reEmail.Enabled = False
        tbEConf.Enabled = False
        rfEConf.Enabled = False
        cvEmail.Enabled = False

    End Sub

    ''' <summary>
    ''' With cbLogo unchecked, rfLogo is off too, so an empty upload cannot fail validation.
    ''' </summary>
    Private Sub EnableFileUpload()

        rfLogo.Enabled = True
        fuLogo.Enabled = True

    End Sub

    Private Sub DisableFileUpload()

        rfLogo.Enabled = False
        fuLogo.Enabled = False

    End Sub

    Private Sub LoadGroupFields()

        oLog = GetGroupLogin(gid)
        tbLogin.Text = oLog
        tbGroup.Text = gName

    End Sub

    Private Sub btnUpdateGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdateGroup.Click

        ' ChangeGroupName must run first because it clears lblReturn, and every later step appends
        ' its message with &=.
        If Page.IsValid Then            'if we are good with validators

            ChangeGroupName()           'try to change the name of the group
            ChangeEmail()               'set new email address to Member field
            ChangePassword()            'update membership password
            LogoUpdate()                'check for new Logo to upload

        Else

            lblReturn.Text = "Error validating form data."

        End If

    End Sub

    Private Sub ChangeGroupName()

        lblReturn.Text = ""

        ' Both sides are trimmed, so a change in surrounding spaces alone saves nothing. For
        ' example, "Sales " against "Sales" is equal and is skipped. When the names differ, the
        ' untrimmed tbGroup.Text is what gets saved.
        If Trim(gName) <> Trim(tbGroup.Text) Then

            If UpdateGroupName(tbGroup.Text, gid) = True Then

                lblReturn.Text &= "Group name has been changed to " & tbGroup.Text & " "
            Else

                lblReturn.Text &= "There was a problem changing group name. "

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns an empty string when CheckMemberEmail reports no match (0 or less), and a warning
    ''' otherwise. Callers test only its length.
    ''' </summary>
    Private Function CheckEmail() As String

        Dim tmp As Integer
        Dim ret As String = ""

        tmp = CheckMemberEmail(tbEmail.Text)

        If tmp > 0 Then

            ret &= " Email address is in use, please enter a different Email address."

        End If

        Return ret

    End Function

    Private Sub ChangeEmail()

        If cbEmail.Checked = True Then

            ' A non-empty check blocks the update, and the check runs a second time to get the
            ' message it appends.
            If Len(CheckEmail()) <> 0 Then

                lblReturn.Text &= CheckEmail()

            Else

                Dim tmp As MembershipUser

                ' The member is looked up by the login in oLog, which Page_Load reloads on every
                ' postback. The new address is trimmed before it is saved.
                tmp = Membership.GetUser(oLog)

                tmp.Email = Trim(tbEmail.Text)

                Membership.UpdateUser(tmp)

                lblReturn.Text &= " Email has been updated."

            End If

        End If

    End Sub

    Private Sub ChangePassword()

        If cbPassword.Checked = True Then

            ' The password is trimmed before it is passed on, so leading or trailing spaces typed
            ' by the user are not stored.
            ChangeMembershipPassword(oLog, Trim(tbPass.Text))
            lblReturn.Text &= " Password has been updated."

        End If

    End Sub

    Private Sub LogoUpdate()

        Dim tmp As Integer
        Dim fName As String

        If cbLogo.Checked Then

            fName = UploadFile()

            ' An empty name means UploadFile rejected the extension or the save threw an
            ' exception.
            If fName = String.Empty Then

                lblReturn.Text &= " logo upload failed."

            Else

                tmp = UpdateGroupLogo(gid, fName)

                ' Only an exact return of 1 counts as success.
                If tmp = 1 Then         'running this function updates then returns 1 - success 0 - fail

                    lblReturn.Text &= " logo was uploaded and updated."

                Else

                    lblReturn.Text &= " logo information update failed."

                End If

            End If

        End If

    End Sub

    Private Function UploadFile() As String

        Dim uploadStatus As Boolean = False                         'upload boolean variable
        Dim contentType As String                                   'content type variable for upload
        Dim fileName As String = fuLogo.PostedFile.FileName         'grabbing the original filename

        contentType = fuLogo.PostedFile.ContentType              'content type of the uploaded image
        Dim contentLength As String = fuLogo.PostedFile.ContentLength
        Dim strPath As String = Server.MapPath("../images/logos")  'setting up our file path as variable

        ' Only the file-name part of the client path is used. For example, "C:\pics\logo.PNG"
        ' becomes "logo.PNG", which is both the name saved under images/logos and the name
        ' returned for the database.
        If Not IsImageFileName(Path.GetFileName(fileName)) Then

            Return (String.Empty)

        End If

        Try

            fuLogo.PostedFile.SaveAs(strPath & "\" & Path.GetFileName(fileName))

            uploadStatus = True

            If uploadStatus = True Then

                Return (Path.GetFileName(fileName))        'return just the file name for the DB insert

            Else

                Return (String.Empty)

            End If

        Catch ex As Exception

            ' Save errors are logged and fall through to the empty return, so LogoUpdate reports a
            ' failed upload.
            Call log.Error("Error uploading logo * " & ex.ToString)

        End Try

        Return (String.Empty)

    End Function

    ''' <summary>
    ''' A name passes if any installed GDI+ decoder lists its extension. A name with no extension
    ''' fails at once.
    ''' </summary>
    Private Shared Function IsImageFileName(ByVal name As String) As Boolean

        Dim ext As String = Path.GetExtension(name)

        If String.IsNullOrEmpty(ext) Then Return False

        For Each codec As ImageCodecInfo In ImageCodecInfo.GetImageDecoders()
            ' Decoder patterns look like "*.JPG;*.JPEG". Each piece is split out and reduced to
            ' ".JPG", then compared case-insensitively, so "logo.jpg" matches.
            For Each pattern As String In codec.FilenameExtension.Split(";"c)
                If String.Equals(Path.GetExtension(pattern.Trim()), ext, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
        Next

        Return False

    End Function

End Class
End Namespace
