Imports System.IO
Namespace Training
Public Class AddFileForm
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Public, but a new page instance serves each request, so the value is lost after postback;
    ''' UploadFile also copies it into hfVID for btnAssoc_Click.
    ''' </summary>
    Public vid As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub btnAddFile_Click(sender As Object, e As EventArgs) Handles btnAddFile.Click
        UploadFile()
    End Sub

    Private Sub UploadFile()
        Dim fup As Boolean = False 'variable to store if all goes well or not
        ' Some browsers send the full client path, so Path.GetFileName is applied wherever the
        ' name is used to build a server path.
        Dim inm As String = FileUpload1.PostedFile.FileName 'filename
        Dim itp As String = FileUpload1.PostedFile.ContentType 'filetype
        Dim isz As String = CStr(FileUpload1.PostedFile.ContentLength) 'filesize
        Dim fpt As String = Server.MapPath("../video")

        Dim ft As String
        Dim fn As String

        Try
            ' Only the last four characters are checked, lowercased, so "Intro.WMV" gives ".wmv"
            ' and is accepted. Any extension longer than three letters, such as ".mpeg", falls to
            ' Case Else.
            ft = LCase(Right(inm, 4))

            Select Case ft
                Case ".pdf"
                    ft = ".pdf"
                Case ".swf"
                    ft = ".swf"
                Case ".wmv"
                    ft = ".wmv"
                Case Else
                    lblReturn.Text = "File type is not supported. Upload aborted."
                    Exit Sub
            End Select

            ' A file with the same name already in the video folder stops the upload instead of
            ' being overwritten.
            If System.IO.File.Exists(fpt & "\" & System.IO.Path.GetFileName(inm)) Then
                lblReturn.Text = "A file with this name already exists. Upload aborted."
                Exit Sub
            End If
            'Here we try to upload the file to the server filepath
            FileUpload1.PostedFile.SaveAs(fpt & "\" & System.IO.Path.GetFileName(inm))

            'if upload is a success change the variable to true
            fup = True

            'if the above command for upload IS successful
            If fup = True Then
                fn = System.IO.Path.GetFileName(inm)
                ' A video record is created from tbCname first, and its id is then used to add the
                ' file record. A return of 0 from AddVideoFile counts as success.
                vid = Common.AddNewVideo(tbCname.Text)

                If Common.AddVideoFile(vid, tbDesc.Text, ft, fn) = 0 Then
                    lblReturn.Text = "File Uploaded<br />File Name: " & Server.HtmlEncode(inm) & "<br />File Type: " & Server.HtmlEncode(itp) & "<br />File Size: " & isz
                    ' The new id is kept in the hidden field so the association step can read it
                    ' on the next postback.
                    hfVID.Value = CStr(vid)
                    add.Visible = False
                    btnAddFile.Visible = False
                    after.Visible = True
                    btnAssoc.Visible = True
                Else
                    lblReturn.Text = "Error inserting data."
                End If
            Else
                lblReturn.Text = "File was not uploaded. Insert aborted."
            End If

        Catch ex As Exception
            ' Any exception, including one from SaveAs, shows its full text in the label.
            lblReturn.Text = ex.ToString
        End Try
    End Sub

    Private Sub btnAssoc_Click(sender As Object, e As EventArgs) Handles btnAssoc.Click
        ' hfVID is set only after a successful insert, which is also the only point where btnAssoc
        ' is made visible.
        Common.AddVideoToModule(CInt(ddlModule.SelectedValue), CInt(hfVID.Value))
        after.Visible = False
        btnAssoc.Visible = False
        lblReturn.Text = "File has been Associated to Module"
    End Sub


End Class
End Namespace
