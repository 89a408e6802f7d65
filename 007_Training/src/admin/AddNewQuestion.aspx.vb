Imports System.IO

Namespace Training
Public Class AddNewQuestion
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Per-request flags: blnUpld mirrors the images checkbox, and blnFull and blnThmb become True
    ''' only after each image is saved. All start False because a new page object serves each
    ''' request.
    ''' </summary>
    Private blnFull, blnThmb, blnUpld As Boolean
    ''' <summary>
    ''' File name of the saved full-size image, which InsertQuestion passes to the database.
    ''' </summary>
    Private imgName As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Load runs before the button's click handler, so btnAdd_Click sees blnUpld already set
        ' from this postback's checkbox.
        blnUpld = False
        If Page.IsPostBack Then
            ' Turning the validators on together with the upload controls makes both files and a
            ' placement required only when images are wanted.
            If cbImages.Checked = True Then
                EnableUploads()
                blnUpld = True
            Else
                DisableUploads()
                blnUpld = False
            End If
        End If
    End Sub
    Private Sub EnableUploads()
        rfFullImg.Enabled = True
        fuImage.Enabled = True
        rfThumbImg.Enabled = True
        fuThumb.Enabled = True
        rvPlace.Enabled = True
        ddlPlacement.Enabled = True
    End Sub
    Private Sub DisableUploads()
        rfFullImg.Enabled = False
        fuImage.Enabled = False
        rfThumbImg.Enabled = False
        fuThumb.Enabled = False
        rvPlace.Enabled = False
        ddlPlacement.Enabled = False
    End Sub
    Private Sub UploadFullFile()
        Dim strSvPath, strFileName, strFileExt, strFileType, strFileSize, strImgName As String
        Dim blnFileOK As Boolean = False
        strFileName = fuImage.PostedFile.FileName
        strFileType = fuImage.PostedFile.ContentType
        strFileSize = fuImage.PostedFile.ContentLength
        ' The path is resolved relative to this page's folder, so files go into
        ' images/quizzes/full beside the admin folder.
        strSvPath = Server.MapPath("../images/quizzes/full")

        Try
            'Set file extension
            strFileExt = LCase(Path.GetExtension(strFileName))
            ' The client's file name, stripped of any path, becomes the stored name; for example
            ' Photo.JPEG gives the extension .jpeg, which passes the check, and is saved as
            ' Photo.JPEG.
            strImgName = Path.GetFileName(strFileName)

            Select Case strFileExt
                Case ".gif"
                    strFileExt = ".gif"
                Case ".jpg", ".jpeg"
                    strFileExt = ".jpg"
                Case ".png"
                    strFileExt = ".png"
                ' Every early exit leaves blnFull False, which later makes InsertQuestion report
                ' an upload issue instead of inserting.
                Case Else
                    lblMsg.Text = "Full Size image file type is not supported. Upload aborted."
                    Exit Sub
            End Select

            ' An existing file is never overwritten; a name clash aborts the upload.
            If File.Exists(strSvPath & "\" & strImgName) Then
                lblMsg.Text = "An image with this name already exists. Upload aborted."
                Exit Sub
            End If
            fuImage.PostedFile.SaveAs(strSvPath & "\" & strImgName)
            blnFileOK = True

            If blnFileOK Then
                blnFull = True
                imgName = strImgName
            Else
                lblMsg.Text = "Full size file was not uploaded. Insert aborted."
                blnFull = False
            End If
        Catch ex As Exception
            ' The exception text becomes the message and blnFull stays False.
            lblMsg.Text = ex.ToString()
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same checks as the full-size upload but saves into the thumb folder; its name is
    ''' not kept, so only the full-size name reaches the database.
    ''' </summary>
    Private Sub UploadThumbFile()
        Dim strSvPath, strFileName, strFileExt, strFileType, strFileSize, strImgName As String
        Dim blnFileOK As Boolean = False
        strFileName = fuThumb.PostedFile.FileName
        strFileType = fuThumb.PostedFile.ContentType
        strFileSize = fuThumb.PostedFile.ContentLength

        strSvPath = Server.MapPath("../images/quizzes/thumb")

        Try
            strFileExt = LCase(Path.GetExtension(strFileName))
            strImgName = Path.GetFileName(strFileName)
            Select Case strFileExt
                Case ".gif"
                    strFileExt = ".gif"
                Case ".jpg", ".jpeg"
                    strFileExt = ".jpg"
                Case ".png"
                    strFileExt = ".png"
                Case Else
                    ' This message replaces any message from the full-size upload, since both
                    ' uploads run on each click.
                    lblMsg.Text = "Thumb Size image file type is not supported. Upload aborted."
                    Exit Sub
            End Select

            If File.Exists(strSvPath & "\" & strImgName) Then
                lblMsg.Text = "An image with this name already exists. Upload aborted."
                Exit Sub
            End If
            fuThumb.PostedFile.SaveAs(strSvPath & "\" & strImgName)

            blnFileOK = True

            If blnFileOK Then
                blnThmb = True
            Else
                lblMsg.Text = "Thumbnail file was not uploaded. Insert aborted."
                blnThmb = False
            End If
        Catch ex As Exception
            lblMsg.Text = ex.ToString()
        End Try
    End Sub
    Private Sub InsertQuestion()
        Dim intNewOrder As Integer
        Dim strQuestion As String = tbQuestion.Text

        ' Without images the question is stored with an empty image name and order 9; with images,
        ' both uploads must have succeeded.
        If blnUpld Then
            If blnFull And blnThmb Then
                ' The selected string value is converted implicitly to Integer, so "3" becomes 3.
                intNewOrder = ddlPlacement.SelectedValue

                ' A return of 0 from Common.AddNewQuestionData is the success case.
                If Common.AddNewQuestionData(strQuestion, imgName, intNewOrder) = 0 Then
                    lblMsg.Text = "Question <i>" & tbQuestion.Text & "</i> was inserted. You may add another."
                    ClearValues()
                Else
                    lblMsg.Text = "An error occured, question has NOT been inserted."
                End If
            Else
                ' The text is appended rather than assigned, so the upload's own reason stays in
                ' front of it.
                lblMsg.Text &= " An upload issue occured, insert was not successful."
            End If
        Else
            If Common.AddNewQuestionData(strQuestion, "", 9) = 0 Then
                lblMsg.Text = "Question <i>" & tbQuestion.Text & "</i> was inserted. You may add another."
                ClearValues()
            Else
                lblMsg.Text = "An error occured, question has NOT been inserted."
            End If
        End If
    End Sub
    
    Private Sub ClearValues()
        tbQuestion.Text = String.Empty
        ' Selects the list item whose value is -1, resetting the placement choice.
        ddlPlacement.SelectedValue = -1
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' The uploads must run first because InsertQuestion reads the flags and image name they
        ' set.
        If blnUpld Then
            UploadFullFile()
            UploadThumbFile()
        End If
        InsertQuestion()
    End Sub

End Class
End Namespace
