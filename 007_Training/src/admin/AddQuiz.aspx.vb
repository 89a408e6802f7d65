Namespace Training
''' <summary>
''' Web form page that adds a quiz together with an uploaded .bmp image; all work runs from the Add
''' button.
''' </summary>
Public Class AddQuiz
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Checks the file type and name, saves the image, then records the quiz with the saved file
    ''' name, reporting every outcome in lblMsg.
    ''' </summary>
    Private Sub UploadFile()
        Dim blnFileOK As Boolean = False
        Dim fn As String = Me.fuCert.PostedFile.FileName
        Dim t As String = Me.fuCert.PostedFile.ContentType
        Dim fs As String = Me.fuCert.PostedFile.ContentLength

        ' Always save files to "images" folder
        Dim uploadFolder As String = Server.MapPath("../images")

        Try
            ' GetFileName strips any client-side folder so only the bare name is used for both the
            ' saved path and the quiz record.
            Dim fFileName = System.IO.Path.GetFileName(fn)
            ' "Cert.BMP" gives ".bmp"; a name shorter than four characters yields the whole name
            ' and falls to Case Else.
            Dim fileExt As String = LCase(Microsoft.VisualBasic.Right(fFileName, 4))

            Select Case fileExt
                Case ".bmp" : fileExt = ".bmp"
                Case Else
                    lblMsg.Text = "File type is not supported. Upload aborted."
                    Exit Sub
            End Select

            ' An existing name stops here, so nothing is overwritten and no quiz is added.
            If System.IO.File.Exists(uploadFolder & "\" & fFileName) Then
                lblMsg.Text = "A file with this name already exists. Upload aborted."
                Exit Sub
            End If
            Me.fuCert.PostedFile.SaveAs(uploadFolder & "\" & fFileName)
            blnFileOK = True

            If blnFileOK Then

                ' The quiz is inserted only after the image is saved; a return of 0 counts as
                ' success.
                If Common.AddNewQuiz(tbQuizName.Text, tbPass.Text, fFileName) = 0 Then
                    ' User text is HTML-encoded because the label also carries <br /> markup.
                    lblMsg.Text = "Quiz - " & Server.HtmlEncode(tbQuizName.Text) & " - Added, " & "Image Uploaded<br />" & "File Name: " & Server.HtmlEncode(fn) & "<br />" & "File Type: " & Server.HtmlEncode(t) & "<br />" & "File Size: " & fs
                Else
                    lblMsg.Text = "Error inserting data."
                End If
            Else
                lblMsg.Text = "File was not uploaded. Insert aborted."
            End If
        Catch ex As Exception
            lblMsg.Text = ex.ToString
        End Try
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        UploadFile()
    End Sub
End Class
End Namespace
