Imports System.IO

Namespace Training
''' <summary>
''' Edits or deletes the single question named by the qsid query-string value. ASP.NET builds a new
''' page instance for each request, so these fields start at their defaults (False, 0, Nothing) on
''' every postback and hold only what this request sets.
''' </summary>
Public Class EditQuestion
    Inherits System.Web.UI.Page
    Dim qsid As Integer
    Dim ques As String
    Dim qim As String
    Dim imp As Integer
    ''' <summary>
    ''' blnFull and blnThmb become True only after the matching upload routine saves its file.
    ''' UpdateQuestion writes image data only when both are True.
    ''' </summary>
    Dim blnFull As Boolean
    Dim blnThmb As Boolean
    Dim blnUpld As Boolean
    ''' <summary>
    ''' Set to the saved full-size file's name and passed to the update. The thumbnail's name is not
    ''' recorded.
    ''' </summary>
    Dim imgName As String

    ''' <summary>
    ''' Load runs before button click handlers, so the blnUpld set here is the value btnEdit_Click
    ''' sees. A missing qsid redirects to the list, and a non-numeric one makes CInt throw.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsNothing(Request.QueryString("qsid")) Then
            Response.Redirect("Questions.aspx")
        Else
            qsid = CInt(Request.QueryString("qsid"))
        End If
        blnUpld = False
        ' On postback, the checkbox switches the upload controls and their validators on or off.
        ' The form is filled from stored data only on first load, so user edits survive postbacks.
        If Me.Page.IsPostBack = True Then
            If cbImages.Checked Then
                EnableUploads()
                blnUpld = True
            Else
                DisableUploads()
                blnUpld = False
            End If
        Else
            LoadVariables(qsid)
        End If
    End Sub
    Private Sub LoadVariables(ByVal qsid As Integer)
        ' Index 0 is read as the question text, 1 as the image name and 2 as the placement.
        Dim aryInfo As Array = Common.GetQuestionData(qsid)
        ques = aryInfo(0)
        ' Example: {"Q?", "", ""} shows "NONE" in the label and selects placement -1.
        If aryInfo(1) = String.Empty Then
            qim = "NONE"
        Else
            qim = aryInfo(1)
        End If
        If aryInfo(2) = String.Empty Then
            imp = -1
        Else
            imp = aryInfo(2)
        End If

        tbQuestion.Text = ques
        lblImage.Text = qim
        ddlPlacement.SelectedValue = imp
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
        Dim fExt As String
        Dim fName As String
        Dim fileOK As Boolean = False
        Dim sFullName As String = fuImage.PostedFile.FileName
        Dim sType As String = fuImage.PostedFile.ContentType
        Dim sLength As String = fuImage.PostedFile.ContentLength
        ' MapPath resolves relative to this page, so the path points to images/quizzes/full one
        ' folder above it.
        Dim sFullPath As String = Server.MapPath("../images/quizzes/full")

        Try
            fName = Path.GetFileName(sFullName)
            ' LCase makes the check case-insensitive. "Cat.JPEG" gives ".jpeg" and is accepted,
            ' but the file is still saved as "Cat.JPEG".
            fExt = LCase(Path.GetExtension(fName))
            Select Case fExt
                Case ".gif"
                    fExt = ".gif"
                Case ".jpg", ".jpeg"
                    fExt = ".jpg"
                Case ".png"
                    fExt = ".png"
                Case Else
                    ' Leaving here keeps blnFull False, so UpdateQuestion reports an upload issue
                    ' instead of writing.
                    lblMsg.Text = "Full Size image file type is not supported. Upload aborted."
                    Exit Sub
            End Select

            ' Path.GetFileName already removed any client-side folder part, so only the base name
            ' is joined onto the target folder.
            fuImage.PostedFile.SaveAs(sFullPath & "\" & fName)
            fileOK = True

            If fileOK Then
                blnFull = True
                imgName = fName
            Else
                lblMsg.Text = "Full size file was not uploaded. Insert aborted."
                blnFull = False
                Exit Sub
            End If
        Catch ex As Exception
            lblMsg.Text = ex.ToString
        End Try

    End Sub
    ''' <summary>
    ''' Same steps as UploadFullFile, but for the thumb folder and blnThmb. It does not change
    ''' imgName.
    ''' </summary>
    Private Sub UploadThumbFile()
        Dim fExt As String
        Dim fName As String
        Dim fileOK As Boolean = False
        Dim sFullName As String = fuThumb.PostedFile.FileName
        Dim sType As String = fuThumb.PostedFile.ContentType
        Dim sLength As String = fuThumb.PostedFile.ContentLength
        Dim sFullPath As String = Server.MapPath("../images/quizzes/thumb")

        Try
            fName = Path.GetFileName(sFullName)
            fExt = LCase(Path.GetExtension(fName))

            Select Case fExt
                Case ".gif"
                    fExt = ".gif"
                Case ".jpg", ".jpeg"
                    fExt = ".jpg"
                Case ".png"
                    fExt = ".png"
                Case Else
                    lblMsg.Text = "Thumb Size image file type is not supported. Upload aborted."
                    Exit Sub
            End Select

            fuThumb.PostedFile.SaveAs(sFullPath & "\" & fName)
            fileOK = True

            If fileOK Then
                blnThmb = True
            Else
                lblMsg.Text = "Thumbnail file was not uploaded. Insert aborted."
                blnThmb = False
                Exit Sub
            End If
        Catch ex As Exception
            lblMsg.Text = ex.ToString
        End Try
    End Sub
    Private Sub UpdateQuestion()
        Dim ques As String = tbQuestion.Text
        Dim intResult As Integer
        Dim imgPlace As Integer

        If blnUpld Then
            If blnFull And blnThmb Then
                imgPlace = CInt(ddlPlacement.SelectedValue)
                intResult = Common.UpdateQuestionData(qsid, ques, imgName, imgPlace)

                ' A result of 0 counts as success, and any other value as failure.
                If intResult = 0 Then
                    lblMsg.Text = "Question <i>" & tbQuestion.Text & "</i> was updated."
                    ClearValues()
                Else
                    lblMsg.Text = "An error occured, question has NOT been inserted."
                End If
            Else
                lblMsg.Text = "An upload issue occured, insert was not successful."
            End If
        Else
            ' With uploads off, an empty image name and placement 9 are sent.
            intResult = Common.UpdateQuestionData(qsid, ques, "", 9)

            If intResult = 0 Then
                lblMsg.Text = "Question <i>" & tbQuestion.Text & "</i> was updated."
                ClearValues()
            Else
                lblMsg.Text = "An error occured, question has NOT been inserted."
            End If
        End If
    End Sub
    Private Sub ClearValues()
        tbQuestion.Text = String.Empty
        ' -1 is the same value LoadVariables selects when no placement is stored.
        ddlPlacement.SelectedValue = -1
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If blnUpld Then
            ' Both uploads run even if the first fails. The flags they set decide in
            ' UpdateQuestion whether anything is written.
            UploadFullFile()
            UploadThumbFile()
        End If

        UpdateQuestion()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' Uses the qsid read in Page_Load. The message is shown without checking any result.
        Common.DeleteQuestionByID(qsid)
        lblMsg.Text = "Question has been deleted. All associated references have been removed."
    End Sub
End Class
End Namespace
