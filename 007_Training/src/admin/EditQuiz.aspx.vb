Namespace Training
Public Class EditQuiz
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Fields are filled again on every request by Page_Load, because a new page instance serves
    ''' each request, and the click handlers then read them.
    ''' </summary>
    Dim qid As Integer
    Dim qnm As String
    Dim ppc As Integer
    Dim blnNewImage As Boolean
    Dim oImage As String
    Dim uImage As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All four query-string keys are needed, and if any one is missing the page redirects. Or
        ' evaluates every test rather than stopping early, which is harmless here.
        If IsNothing(Request.QueryString.Item("qid")) Or IsNothing(Request.QueryString.Item("qn")) Or IsNothing(Request.QueryString.Item("pp")) Or IsNothing(Request.QueryString.Item("ci")) Then
            Response.Redirect("QuizControl.aspx")
        Else
            qid = CInt(Request.QueryString.Item("qid"))
            qnm = Request.QueryString.Item("qn")
            ppc = CInt(Request.QueryString.Item("pp"))
            oImage = Request.QueryString.Item("ci")
        End If

        ' The flag resets on every request and is set again only through EnableCert, so the status
        ' label below reflects the current state of the checkbox.
        blnNewImage = False
        ' On postback the checkbox decides whether the upload control and its required-field
        ' validator are active, so an upload is demanded only when a new image is requested.
        If Me.Page.IsPostBack Then
            If cbImage.Checked Then
                EnableCert()
            Else
                DisableCert()
            End If
        Else
            ' Only the first GET copies the query-string values into the controls, so edits the
            ' user makes survive postbacks.
            LoadVariables()
        End If

        If blnNewImage Then
            lblMsg.Text = "Change Image"
        Else
            lblMsg.Text = "No Image Change"
        End If
    End Sub

    Private Sub LoadVariables()
        tbQuizName.Text = qnm
        tbPass.Text = CStr(ppc)
        lblImage.Text = Server.HtmlEncode(oImage)
    End Sub

    Private Sub EnableCert()
        fuCert.Enabled = True
        rfFileUpload.Enabled = True
        blnNewImage = True
    End Sub

    Private Sub DisableCert()
        fuCert.Enabled = False
        rfFileUpload.Enabled = False
        blnNewImage = False
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As System.EventArgs) Handles btnDelete.Click
        ' qid is already set here, because Page_Load runs before click events and re-parses it
        ' from the query string.
        Common.DeleteQuiz(qid)
        lblMsg.Text = "Deleted QuizID: " & qid
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As System.EventArgs) Handles btnUpdate.Click
        ' With the box checked, UploadFile returns either a saved file name or one of the marker
        ' strings below, and each marker stops the update with a message.
        If cbImage.Checked Then
            uImage = UploadFile()
            Select Case uImage
                Case "empty"
                    lblMsg.Text = "Internal Error"
                    Exit Sub
                Case "wrongtype"
                    lblMsg.Text = "Wrong Image Type. bmp only."
                    Exit Sub
                Case "failed"
                    lblMsg.Text = "Upload failed."
                    Exit Sub
                Case "error"
                    lblMsg.Text = "An error occured."
                    Exit Sub
            End Select
        Else
            ' Unchecked keeps the image name passed in the "ci" query parameter, so the stored
            ' image stays the same.
            uImage = oImage
        End If
        If Me.Page.IsValid Then
            ' A return value of 0 from UpdateQuizInfo is treated as success, and any other value
            ' as failure.
            If Common.UpdateQuizInfo(qid, tbQuizName.Text, CInt(tbPass.Text), uImage) = 0 Then
                lblMsg.Text = "Quiz: " & Server.HtmlEncode(tbQuizName.Text) & " was successfully updated."
            Else
                lblMsg.Text = "Update of Quiz information failed."
            End If
        Else
            lblMsg.Text = "Validation failed. Update aborted."
        End If
    End Sub

    Private Function UploadFile() As String
        Dim uf As String = "empty"
        Dim bUpload As Boolean = False
        Dim sName, xtension, nName, sCerts As String
        Dim iLength As String
        sName = fuCert.PostedFile.FileName
        xtension = fuCert.PostedFile.ContentType
        iLength = fuCert.PostedFile.ContentLength
        sCerts = Server.MapPath("../images")
        Try
            ' Only names ending in ".bmp" (case-insensitive) are saved, into the images folder
            ' beside this one, under the client's own file name. For example, "C:\x\Cert.BMP" is
            ' saved as images\Cert.BMP.
            If LCase(Right(sName, 4)) = ".bmp" Then fuCert.PostedFile.SaveAs(sCerts & "\" & System.IO.Path.GetFileName(sName))
            bUpload = True
            If bUpload = True Then
                xtension = LCase(Right(sName, 4))
                nName = System.IO.Path.GetFileName(sName)
                ' The extension is checked again to pick the result: for ".bmp" the bare file name
                ' becomes the value stored for the quiz, and anything else gives "wrongtype", so
                ' nothing was saved.
                Select Case xtension
                    Case ".bmp"
                        xtension = ".bmp"
                        uf = nName
                    Case Else
                        uf = "wrongtype"
                        Exit Select
                End Select
            Else
                uf = "failed"
            End If
        Catch ex As Exception
            ' Any exception from the save or path handling is reported as "error" and never
            ' propagates to the caller.
            uf = "error"
        End Try
        Return uf
    End Function

End Class
End Namespace
